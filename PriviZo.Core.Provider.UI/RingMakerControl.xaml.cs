/*
 * Code-behind of the ring maker. Opening a file decodes it through RingEncode on one background
 * worker, and the decoded peaks become the wave panel's waveform. Dragging the panel's bars sets
 * the start and end times. Checking the play button plays from the start time, while a 100 ms
 * timer moves the play line and unchecks the button at the end time. Save encodes the cut on a
 * second worker and then closes the hosting form. Each worker's success is judged by a flag that
 * RingEncode's finish event sets during the work.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Threading;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Interop;
using System.Windows.Media;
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

    private System.Timers.Timer mMediaPostionTimer;

    private bool isFinishEncode;

    private bool isFinishDecode;

    private bool isBack;

    private int mDigits;

    private RingEncode ringEncode;

    private MediaPlayer mPlayer;

    /// <summary>
    /// The ring maker: a sound file's waveform, on which the cut's start and end are dragged; the
    /// cut plays and is saved as a wave file (RingFile).
    /// </summary>
    public RingMakerControl()
    {
      this.InitializeComponent();
      // Cuts go into a folder under the user's temp path; Save creates the folder when needed.
      this.mFolder = Path.Combine(Path.GetTempPath(), "PriviZoRing");
      this.ringEncode = new RingEncode();
      this.ringEncode.decodeFinish += this.ringEncode_decodeFinish;
      this.ringEncode.encodeFinish += this.ringEncode_encodeFinish;
      this.mLoadingBackgroundWorker = new BackgroundWorker();
      // The worker reads mCurrentFilePath when it runs, so Open sets the path before starting it.
      this.mLoadingBackgroundWorker.DoWork += delegate { this.ringEncode.Decode(this.mCurrentFilePath, 600); };
      this.mLoadingBackgroundWorker.RunWorkerCompleted += this.mLoadingBackgroundWorker_RunWorkerCompleted;
      this.mAddBackgroundWorker = new BackgroundWorker();
      this.mAddBackgroundWorker.DoWork += delegate(object sender, DoWorkEventArgs e)
      {
        // The start and end fields are read on the worker thread. The output path comes in as the
        // argument and is passed back as the result for the completion handler.
        this.ringEncode.Encode(this.mCurrentFilePath, this.mStartTime, this.mEndTime, (string)e.Argument);
        e.Result = e.Argument;
      };
      this.mAddBackgroundWorker.RunWorkerCompleted += this.mAddBackgroundWorker_RunWorkerCompleted;
      this.mMediaPostionTimer = new System.Timers.Timer(100);
      // Elapsed fires on a pool thread, so the position update is sent to the UI dispatcher.
      this.mMediaPostionTimer.Elapsed += delegate { this.Dispatcher.BeginInvoke(new Action(this.ShowPlayPosition)); };
      // The panel reports both times, in whole seconds, only when a bar drag is released.
      this.wavePanel.PlayTimeChanged += delegate(int startTime, int endTime)
      {
        this.mStartTime = TimeSpan.FromSeconds(startTime);
        this.mEndTime = TimeSpan.FromSeconds(endTime);
        this.ShowTime();
      };
      this.btnOpen.Click += delegate
      {
        Microsoft.Win32.OpenFileDialog dialog = new Microsoft.Win32.OpenFileDialog { Filter = "Audio|*.mp3;*.wav;*.wma;*.aiff" };
        if (dialog.ShowDialog() == true) this.Open(dialog.FileName);
      };
      this.btnPlay.Checked += delegate { this.Play(); };
      this.btnPlay.Unchecked += delegate { this.StopPlay(); };
      this.btnSave.Click += delegate { this.Save(); };
      // Unchecking the button on unload stops playback through its Unchecked handler.
      this.Unloaded += delegate { this.btnPlay.IsChecked = false; };
    }

    /// <summary>
    /// The cut saved last, or null.
    /// </summary>
    public string RingFile { get; private set; }

    public void Open(string file)
    {
      // A second open during a decode is ignored.
      if (this.mLoadingBackgroundWorker.IsBusy) return;
      this.btnPlay.IsChecked = false;
      this.mCurrentFilePath = file;
      // Cleared so that only a decodeFinish raised by this decode marks it as done.
      this.isFinishDecode = false;
      this.mLoadingBackgroundWorker.RunWorkerAsync();
    }

    /// <summary>
    /// Shows the waveform, the cut set to the first 30 seconds.
    /// </summary>
    private void mLoadingBackgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
    {
      // If the decode threw or never raised decodeFinish, the current file is cleared; with no
      // file, Play and Save do nothing.
      if (e.Error != null || !this.isFinishDecode)
      {
        this.mCurrentFilePath = null;
        MessageBox.Show(global::Language.Resources.RingMaker_Failed);
        return;
      }
      this.mMediaLength = this.ringEncode.Length;
      this.mStartTime = TimeSpan.Zero;
      // For example, a file of 95.4 s gives an end of 30 s, and a file of 12.7 s gives 12 s.
      this.mEndTime = TimeSpan.FromSeconds(Math.Min(30, (int)this.mMediaLength.TotalSeconds));
      float[] peaks = this.ringEncode.Peaks;
      Point[] points = new Point[peaks.Length];
      for (int i = 0; i < peaks.Length; i++)
        points[i] = new Point((double)i / peaks.Length, peaks[i]);
      this.wavePanel.MusicLength = (int)this.mMediaLength.TotalSeconds;
      this.wavePanel.StartTime = 0;
      this.wavePanel.EndTime = (int)this.mEndTime.TotalSeconds;
      this.wavePanel.WavePoint = points;
      this.ShowTime();
    }

    private void ShowTime()
    {
      this.txtTime.Text = string.Format(global::Language.Resources.RingMaker_Time, this.mStartTime, this.mEndTime, this.mMediaLength);
    }

    private void Play()
    {
      if (this.mCurrentFilePath == null)
      {
        this.btnPlay.IsChecked = false;
        return;
      }
      if (this.mPlayer == null)
        this.mPlayer = new MediaPlayer();
      // The file is opened again on each play, so a newly loaded file is used; Position then jumps
      // to the cut's start.
      this.mPlayer.Open(new Uri(Path.GetFullPath(this.mCurrentFilePath)));
      this.mPlayer.Position = this.mStartTime;
      this.mPlayer.Play();
      this.wavePanel.IsPlay = true;
      this.mMediaPostionTimer.Start();
    }

    private void StopPlay()
    {
      this.mMediaPostionTimer.Stop();
      if (this.mPlayer != null)
        this.mPlayer.Stop();
      this.wavePanel.IsPlay = false;
    }

    /// <summary>
    /// Moves the play line; the cut's end stops the playing.
    /// </summary>
    private void ShowPlayPosition()
    {
      // Ticks dispatched after a stop find IsPlay false and do nothing.
      if (this.mPlayer == null || !this.wavePanel.IsPlay) return;
      TimeSpan position = this.mPlayer.Position;
      this.wavePanel.CurrentPlayTime = (int)position.TotalSeconds;
      // Unchecking the button runs StopPlay through its Unchecked handler.
      if (position >= this.mEndTime)
        this.btnPlay.IsChecked = false;
    }

    /// <summary>
    /// Saves the cut into the maker's folder; then the form that holds the maker closes.
    /// </summary>
    private void Save()
    {
      // Nothing is saved with no loaded file, while a save is running, or when the cut is empty or
      // reversed.
      if (this.mCurrentFilePath == null || this.mAddBackgroundWorker.IsBusy || this.mEndTime <= this.mStartTime) return;
      Directory.CreateDirectory(this.mFolder);
      this.isFinishEncode = false;
      // For example, a source of song.mp3 gives song_ring.wav in the ring folder.
      this.mAddBackgroundWorker.RunWorkerAsync(Path.Combine(this.mFolder, Path.GetFileNameWithoutExtension(this.mCurrentFilePath) + "_ring.wav"));
    }

    private void mAddBackgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
    {
      // Failure is either an exception or an encode that never raised encodeFinish; the
      // exception's message is shown when there is one.
      if (e.Error != null || !this.isFinishEncode)
      {
        MessageBox.Show(e.Error != null ? e.Error.Message : global::Language.Resources.RingMaker_Failed);
        return;
      }
      // RingFile is set before the form closes, so the host can read it afterwards.
      this.RingFile = (string)e.Result;
      this.isBack = true;
      if (this.OwnerForm != null)
        this.OwnerForm.Close();
    }
    protected WPFBaseForm OwnerForm
    {
      get
      {
        // The ancestor form is looked up until one is found, then cached.
        if (this._OwnerForm == null)
        {
          this._OwnerForm = WPFUILibHelper.FindParentObject<WPFBaseForm>(this);
        }
        return this._OwnerForm;
      }
    }
    private void ringEncode_encodeFinish(bool isOK)
    {
      // This only records that the event came; the completion handler tests the flag.
      this.isFinishEncode = true;
    }

    private void ringEncode_decodeFinish(bool isOK)
    {
      // This only records that the event came; the completion handler tests the flag.
      this.isFinishDecode = true;
    }
  }
}
