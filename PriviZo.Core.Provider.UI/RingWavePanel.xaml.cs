/*
 * Draws a sound file's waveform on a black panel with a 15-pixel margin at each side, the cut as a
 * shaded band between two white bars, and a red play line while playing. Times are whole seconds,
 * mapped linearly onto the width minus 30 pixels. Either bar is dragged with the left mouse
 * button. The panel redraws during the drag and raises PlayTimeChanged with both times only on
 * release.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// RingWavePanel.xaml 的交互逻辑
  /// </summary>
  public partial class RingWavePanel : UserControl
  {
    private int mMusicLength = 0;

    /// <summary>
    /// These are defaults until the host sets StartTime and EndTime.
    /// </summary>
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

    private int MaxPaintWidth
    {
      get
      {
        // Keeps 30 pixels free, 15 at each side, matching the offset of 15 in TimeToPos and
        // PosToTime.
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

    private int CurvePaintHeight
    {
      get
      {
        // The wave's middle line; peaks are scaled to half the height above and below it.
        return (int)(this.ActualHeight / 2.0);
      }
    }

    public enum FocusBarType
    {
      None = 0,
      Left = 1,
      Right = 2
    }

    private FocusBarType FocusBar
    {
      get { return this.mFocusBarType; }
      set { this.mFocusBarType = value; }
    }

    /// <summary>
    /// The start or end of the cut was dragged to a new time (seconds).
    /// </summary>
    public delegate void PlayTimeChangedDelegate(int startTime, int endTime);

    public event RingWavePanel.PlayTimeChangedDelegate PlayTimeChanged;

    public int MusicLength
    {
      set
      {
        this.mMusicLength = value;
        this.InvalidateVisual();
      }
    }

    public int StartTime
    {
      get { return this.mStartPlayTime; }
      set { this.mStartPlayTime = value; this.InvalidateVisual(); }
    }

    public int EndTime
    {
      get { return this.mEndPlayTime; }
      set { this.mEndPlayTime = value; this.InvalidateVisual(); }
    }

    public bool IsPlay
    {
      get { return this.mIsPlay; }
      set { this.mIsPlay = value; this.InvalidateVisual(); }
    }

    public int CurrentPlayTime
    {
      set
      {
        this.mCurrentPlayTime = value;
        this.InvalidateVisual();
      }
    }

    public Point[] WavePoint
    {
      set
      {
        this.mWavePoint = value;
        this.InvalidateVisual();
      }
    }

    private int StartPos
    {
      get { return this.mStartPlayPos; }
      set { this.mStartPlayPos = value; }
    }

    private int EndPos
    {
      get { return this.mEndPlayPos; }
      set { this.mEndPlayPos = value; }
    }

    private int TimeToPos(int time)
    {
      // Example: a 300 px wide panel paints 270 px, so for a 180 s file, 60 s maps to 15 +
      // 60*270/180 = 105. Integer division truncates, and Math.Max avoids a division by zero when
      // the length is zero.
      return 15 + time * this.MaxPaintWidth / Math.Max(1, this.mMusicLength);
    }

    private int PosToTime(double pos)
    {
      // The inverse, clamped to 0 to the length: in the same example x = 105 gives
      // (105-15)*180/270 = 60 s, and x left of the margin gives 0.
      return (int)Math.Max(0, Math.Min(this.mMusicLength, (pos - 15) * this.mMusicLength / Math.Max(1, this.MaxPaintWidth)));
    }

    /// <summary>
    /// The wave (each point: X from 0 to 1 along the file, Y the peak from 0 to 1) about the middle
    /// line, the cut between its two bars, and the play position while playing.
    /// </summary>
    protected override void OnRender(DrawingContext dc)
    {
      base.OnRender(dc);
      dc.DrawRectangle(Brushes.Black, null, new Rect(0, 0, this.ActualWidth, this.ActualHeight));
      // Before a length is set, or on a panel 30 pixels wide or less, only the black background is
      // drawn.
      if (this.mMusicLength <= 0 || this.MaxPaintWidth <= 0) return;
      // Bar positions are recomputed on each render, and the mouse handlers hit-test against these
      // stored positions.
      this.StartPos = this.TimeToPos(this.mStartPlayTime);
      this.EndPos = this.TimeToPos(this.mEndPlayTime);
      dc.DrawRectangle(new SolidColorBrush(Color.FromArgb(80, 0, 120, 255)), null, new Rect(this.StartPos, 0, Math.Max(0, this.EndPos - this.StartPos), this.MaxPaintHeight));
      Pen wavePen = new Pen(Brushes.LimeGreen, 1);
      if (this.mWavePoint != null)
        foreach (Point point in this.mWavePoint)
        {
          double x = 15 + point.X * this.MaxPaintWidth;
          // Each point gets a vertical line up and down from the middle by its peak, so a peak of
          // 1 spans the full height.
          dc.DrawLine(wavePen, new Point(x, this.CurvePaintHeight * (1 - point.Y)), new Point(x, this.CurvePaintHeight * (1 + point.Y)));
        }
      Pen barPen = new Pen(Brushes.White, 2);
      dc.DrawLine(barPen, new Point(this.StartPos, 0), new Point(this.StartPos, this.MaxPaintHeight));
      dc.DrawLine(barPen, new Point(this.EndPos, 0), new Point(this.EndPos, this.MaxPaintHeight));
      if (this.mIsPlay)
      {
        this.mCurrentPlayPos = this.TimeToPos(this.mCurrentPlayTime);
        dc.DrawLine(new Pen(Brushes.Red, 1), new Point(this.mCurrentPlayPos, 0), new Point(this.mCurrentPlayPos, this.MaxPaintHeight));
      }
    }

    /// <summary>
    /// Pressing within 5 pixels of a bar takes that bar; dragging moves it (the start stays before the end).
    /// </summary>
    protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
    {
      base.OnMouseLeftButtonDown(e);
      double x = e.GetPosition(this).X;
      // When both bars are within 5 pixels, the start bar is taken.
      this.FocusBar = Math.Abs(x - this.StartPos) <= 5 ? FocusBarType.Left : Math.Abs(x - this.EndPos) <= 5 ? FocusBarType.Right : FocusBarType.None;
      this.mIsMouseDownFocus = this.FocusBar != FocusBarType.None;
      // Capture keeps moves and the release coming even when the pointer leaves the panel.
      if (this.mIsMouseDownFocus) this.CaptureMouse();
    }

    protected override void OnMouseMove(MouseEventArgs e)
    {
      base.OnMouseMove(e);
      double x = e.GetPosition(this).X;
      // The resize cursor shows over either bar and during a drag.
      this.Cursor = this.mIsMouseDownFocus || Math.Abs(x - this.StartPos) <= 5 || Math.Abs(x - this.EndPos) <= 5 ? Cursors.SizeWE : null;
      if (!this.mIsMouseDownFocus) return;
      int time = this.PosToTime(x);
      // Each drag clamps so the start stays at least one second before the end; for example, with
      // the end at 20, dragging the start to 25 gives 19.
      if (this.FocusBar == FocusBarType.Left)
        this.mStartPlayTime = Math.Min(time, this.mEndPlayTime - 1);
      else
        this.mEndPlayTime = Math.Max(time, this.mStartPlayTime + 1);
      // The fields are set directly, so only a redraw runs here; the host learns the times on
      // release.
      this.InvalidateVisual();
    }

    protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
    {
      base.OnMouseLeftButtonUp(e);
      // Releases that did not start on a bar are ignored.
      if (!this.mIsMouseDownFocus) return;
      this.mIsMouseDownFocus = false;
      this.FocusBar = FocusBarType.None;
      this.ReleaseMouseCapture();
      if (this.PlayTimeChanged != null)
        this.PlayTimeChanged(this.mStartPlayTime, this.mEndPlayTime);
    }
  }
}
