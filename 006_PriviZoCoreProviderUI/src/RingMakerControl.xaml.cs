using System;
using System.ComponentModel;
using System.Threading;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Interop;
using ReferenceCounter;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// RingMakerControl.xaml 的交互逻辑
  /// </summary>
  public partial class RingMakerControl : UserControl
  {
    private WPFBaseForm _OwnerForm;

    private BackgroundWorker mAddBackgroundWorker;

    private BackgroundWorker mLoadingBackgroundWorker;

    private string mFolder;

    private string mCurrentFilePath;

    private IntPtr mHwnd;

    private WPFBaseForm owner;

    private TimeSpan mStartTime;
    private TimeSpan mEndTime;
    private TimeSpan mMediaLength;

    /// <summary>
    /// This is a System.Timers timer, so Elapsed runs on a pool thread rather than the UI thread.
    /// </summary>
    private System.Timers.Timer mMediaPostionTimer;

    private bool isFinishEncode;

    private bool isFinishDecode;

    private bool isBack;

    private int mDigits;
    /// <summary>
    /// Looks up the hosting form once and caches it. A null result is not cached, so the search
    /// repeats until the control sits inside a form.
    /// </summary>
    protected WPFBaseForm OwnerForm
    {
      get
      {
        if (this._OwnerForm == null)
        {
          this._OwnerForm = WPFUILibHelper.FindParentObject<WPFBaseForm>(this);
        }
        return this._OwnerForm;
      }
    }
    /// <summary>
    /// The flag is set whether or not isOK is true, so it marks only that encoding ended.
    /// </summary>
    private void ringEncode_encodeFinish(bool isOK)
    {
      this.isFinishEncode = true;
    }

    /// <summary>
    /// As with encoding, this marks completion regardless of success.
    /// </summary>
    private void ringEncode_decodeFinish(bool isOK)
    {
      this.isFinishDecode = true;
    }
  }
}
