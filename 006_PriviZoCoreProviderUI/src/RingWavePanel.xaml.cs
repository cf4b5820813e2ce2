using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// RingWavePanel.xaml 的交互逻辑
  /// </summary>
  public partial class RingWavePanel : UserControl
  {
    private int mMusicLength = 0;

    private int mStartPlayTime = 2;

    private int mEndPlayTime = 20;

    private int mStartPlayPos = 0;

    private int mEndPlayPos = 0;

    private int mCurrentPlayTime = 0;

    private int mCurrentPlayPos = 0;

    private int mCurrentMovePos = 0;

    private bool mIsPlay = false;

    private bool mIsMouseDownFocus = false;

    private bool mIsMouseDownNotFocus = false;

    private FocusBarType mFocusBarType = FocusBarType.None;

    private int mSelectedStartPos = 0;

    private int mSelectedEndPos = 0;

    private Point[] mWavePoint = null;
    public RingWavePanel()
    {
      this.InitializeComponent();
    }

    /// <summary>
    /// Keeps 30 units of the width out of the drawing area. For example, an ActualWidth of 330
    /// gives 300.
    /// </summary>
    private int MaxPaintWidth
    {
      get
      {
        return (int)(this.ActualWidth - 30.0);
      }
    }

    private int MaxPaintHeight
    {
      get
      {
        return (int)this.ActualHeight;
      }
    }

    /// <summary>
    /// The curve is centred vertically. For example, an ActualHeight of 101 truncates to 50.
    /// </summary>
    private int CurvePaintHeight
    {
      get
      {
        return (int)(this.ActualHeight / 2.0);
      }
    }

    /// <summary>
    /// Which selection edge is grabbed for dragging, with None when neither is grabbed.
    /// </summary>
    public enum FocusBarType
    {
      None = 0,
      Left = 1,
      Right = 2
    }

    private FocusBarType FocusBar
    {
      get;
      set;
    }

    public event RingWavePanel.PlayTimeChangedDelegate PlayTimeChanged;

    /// <summary>
    /// Write-only, and stored without any range check.
    /// </summary>
    public int MusicLength
    {
      set
      {
        this.mMusicLength = value;
      }
    }

    public int StartTime
    {
      get;
      set;
    }

    public int EndTime
    {
      get;
      set;
    }

    public bool IsPlay
    {
      get;
      set;
    }

    public int CurrentPlayTime
    {
      set
      {
        this.mCurrentPlayTime = value;
      }
    }

    /// <summary>
    /// Stored by reference as given, and may be null.
    /// </summary>
    public Point[] WavePoint
    {
      set
      {
        this.mWavePoint = value;
      }
    }

    private int StartPos
    {
      get;
      set;
    }

    private int EndPos
    {
      get;
      set;
    }
  }
}
