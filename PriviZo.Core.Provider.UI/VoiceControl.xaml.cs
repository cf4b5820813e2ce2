/*
 * Manages the phone's ringtones in a group list that has two fixed entries, Phone and Online,
 * beside any groups the host adds. Initialize must run before anything else: it takes the media
 * helper from the application, builds the groups and creates the background workers. Every load,
 * add, delete, export and play then runs on one of these workers, and each run is refused while
 * that worker is busy. A progress reporter is opened before add, delete and export, receives the
 * workers' percentages, can stop the item loop, and closes when the delete or export finishes or
 * when the load that follows an add finishes. The Online entry shows a web catalogue whose audio
 * links are downloaded and added instead of opened. The search box filters the list 200 ms after
 * the last keystroke, and Closing detaches the timer and browser and stops playback.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.ComponentModel;
using System.Windows.Threading;
using System.Timers;
using WPFUILib;
using System.Windows.Interop;

using PriviZo.Core.Provider;
using PriviZo.Core.Framework;
using System.Windows.Controls.Primitives;
using PriviZo.Core.RemotingIpc;
using PriviZo.Core.Provider.UI.Application;
using PriviZo.Core.Provider.UI.ProgressReporter;

namespace PriviZo.Core.Provider.UI
{
    public partial class VoiceControl : UserControl
    {
        private WPFBaseForm _OwnerForm = null;
        /// <summary>
        /// The owner window is found on first use and cached; a null result is looked up again on
        /// the next read.
        /// </summary>
        protected WPFBaseForm OwnerForm
        {
            get
            {
                if (null == _OwnerForm)
                    _OwnerForm = WPFBaseForm.FindOwnerForm(this);
                return _OwnerForm;
            }
        }

        /// <summary>
        /// The host's own list and tool bar, shown in place of the ringtones while one of the
        /// host's groups is selected.
        /// </summary>
        public ListView CustomListView
        {
            get { return mCustomListView; }
            // value must not be null. It starts hidden and is added to pnlContent;
            // tvwGroupList_SelectionChanged shows it only while a host group is selected. Each set
            // adds the given view as another child.
            set
            {
                mCustomListView = value;
                value.Visibility = Visibility.Collapsed;
                pnlContent.Children.Add(value);
                if (CustomListViewInited != null) CustomListViewInited(this, EventArgs.Empty);
            }
        }

        public DockPanel CustomToolBar
        {
            get { return mCustomToolBar; }
            // As with CustomListView, the tool bar starts hidden and is shown in place of
            // pnlToolBar only while a host group is selected; value must not be null.
            set
            {
                mCustomToolBar = value;
                value.Visibility = Visibility.Collapsed;
                pnlToolBarHost.Children.Add(value);
            }
        }

        public RichCommandButton AddButton { get { return btnAdd; } }

        public WPFGroupList GroupList { get { return tvwGroupList; } }


        /// <summary>
        /// A System.Timers.Timer, so it elapses on a pool thread; mAsyncFilterTimer_Elapsed
        /// therefore hands Filter to the dispatcher.
        /// </summary>
        Timer mAsyncFilterTimer = null;

        /// <summary>
        /// Written on each keystroke and read by Filter when the timer fires, so the filter always
        /// uses the latest text.
        /// </summary>
        string mCurrentKeyword = string.Empty;

        /// <summary>
        /// All five workers stay null until Initialize creates them, so BindData, Add, Export,
        /// Delete and playing need Initialize first.
        /// </summary>
        System.ComponentModel.BackgroundWorker mLoadingBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mDeleteBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mAddBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mExportBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mPlayBackgroundWorker = null;

        /// <summary>
        /// Raised only when a group other than Phone or Online is selected.
        /// </summary>
        public event EventHandler<WPFGroupSelectedChangedEventArgs> CustomSelected;

        /// <summary>
        /// Raised after each load that succeeds, once the rows are in lstRing.
        /// </summary>
        public event EventHandler ListViewInited;

        public event EventHandler CustomListViewInited;

        public event EventHandler<TextChangedEventArgs> SearchTextChanged;

        /// <summary>
        /// The play button of the ringtone now playing, or null; Play_Unchecked stops playback only
        /// for this button.
        /// </summary>
        System.Windows.Controls.Primitives.ToggleButton mCurrentPlayingUI = null;

        /// <summary>
        /// The button being unchecked by Play_Checked because another one started; Play_Unchecked
        /// clears it when that uncheck arrives.
        /// </summary>
        System.Windows.Controls.Primitives.ToggleButton mClosedUI = null;

        /// <summary>
        /// The RingtoneUrl app setting overrides the default; {0}, {1} and {2} become the helper's
        /// platform, its IMEI and this assembly's version when Online is first opened.
        /// </summary>
        string mRingtoneURL = ConfigurationManager.AppSettings["RingtoneUrl"] ?? "http://ringtones.example/Ring/All/index.aspx?platform={0}&imei={1}&cv={2}";

        /// <summary>
        /// Two-way by default and null at the start; true selects every row, false clears the
        /// selection, and null changes nothing.
        /// </summary>
        public static readonly DependencyProperty CheckAllProperty = DependencyProperty.Register("CheckAll", typeof(bool?), typeof(VoiceControl), new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, new PropertyChangedCallback(IsCheckAllChanged)));

        /// <summary>
        /// The catalogue download started last, which is also the argument of the add worker.
        /// </summary>
        TaskInfo taskInfoSel = null;
        Timer mWaitingTimer = null;
        bool mFlag = true;

        IMediaHelper mMediaHelper = null;
        /// <summary>
        /// Window handle passed to the player, taken from the owner form on the first play and then
        /// reused.
        /// </summary>
        IntPtr mHwnd = IntPtr.Zero;

        /// <summary>
        /// Whether the ringtone started last went to mMediaHelper rather than to the system's
        /// player, so that unchecking knows whether to call Stop.
        /// </summary>
        bool mIsPlayByPlayer = false;

        /// <summary>
        /// Lower case and without dots. The same list builds the add dialog's filter, decides which
        /// rings mMediaHelper plays, and picks which catalogue links are downloaded.
        /// </summary>
        string[] mMediaSupportExtenstion = new string[] { "asf", "wm", "wma", "wmv", "wmd", "wav", "snd", "au", "aif", "aifc", "aiff", "wma", "mp3" };

        ListView mCustomListView = null;

        DockPanel mCustomToolBar = null;

        ContextMenu mnu = null;

        MenuItem mniDelete = null;

        MenuItem mniExport = null;

        MenuItem mniMaker = null;

        public VoiceControl()
        {
            InitializeComponent();
            InitContextMenu();

            // Each keystroke restarts this 200 ms timer, so the list is filtered once typing
            // pauses.
            mAsyncFilterTimer = new Timer();
            mAsyncFilterTimer.Interval = 200;
            mAsyncFilterTimer.Elapsed += new ElapsedEventHandler(mAsyncFilterTimer_Elapsed);

            // Suppressing script errors and handling Window_Error keep the catalogue page's script
            // faults from raising dialogs.
            brwRingtone.Browser.ScriptErrorsSuppressed = true;
            brwRingtone.Browser.Navigating += new System.Windows.Forms.WebBrowserNavigatingEventHandler(Browser_Navigating);
            // Removing before adding keeps the handler from being attached twice.
            brwRingtone.Browser.DocumentCompleted -= new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(Browser_DocumentCompleted);
            brwRingtone.Browser.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(Browser_DocumentCompleted);
        }

        public System.Nullable<Boolean> CheckAll
        {
            get { return (bool?)GetValue(CheckAllProperty); }

            set
            {
                SetValue(CheckAllProperty, value);
            }
        }

        /// <summary>
        /// The open progress window, or null; ForEach reads its Cancel flag and NewWorker's
        /// ProgressChanged handler feeds it percentages.
        /// </summary>
        IProgressReporter mProgressReporter = null;

        WPFGroupItem mPhoneItem = null;

        WPFGroupItem mOnlineItem = null;

        /// <summary>
        /// application hands in the phone's ringtones and their player; then the ringtones load.
        /// </summary>
        public void Initialize(IApplication application)
        {
            // The helper is needed by every worker and by the Online URL, so it is fetched first.
            mMediaHelper = application.GetProvider<IMediaHelper>();
            mPhoneItem = new WPFGroupItem { Content = global::Language.Resources.Voice_Phone };
            mOnlineItem = new WPFGroupItem { Content = global::Language.Resources.Voice_Online };
            WPFGroup group = new WPFGroup { Header = global::Language.Resources.Voice_Ringtones };
            // Inserting at index 0 places the ringtone group above any groups the host has added.
            tvwGroupList.Groups.Insert(0, group);
            group.Items.Add(mPhoneItem);
            group.Items.Add(mOnlineItem);
            // The handler is attached before the phone entry is selected, so that the selection
            // can switch the panels.
            tvwGroupList.SelectionChanged += tvwGroupList_SelectionChanged;
            mPhoneItem.IsSelected = true;
            // GetRings runs on the worker thread. The completion runs on the UI thread and binds
            // the result only when there was no error; HandleLoadingCompleted runs in both cases
            // and closes any progress window.
            mLoadingBackgroundWorker = NewWorker(delegate(object sender, DoWorkEventArgs e) { e.Result = mMediaHelper.GetRings(); }, delegate(object sender, RunWorkerCompletedEventArgs e)
            {
                if (e.Error == null)
                {
                    // A new items source gets a new default view, so Filter is applied again to
                    // keep the current keyword.
                    lstRing.ItemsSource = (IList<RingInfo>)e.Result;
                    Filter();
                    if (ListViewInited != null) ListViewInited(this, EventArgs.Empty);
                }
                HandleLoadingCompleted();
            });
            // The add completion only reloads the list; the progress window stays open until that
            // reload finishes and closes it.
            mAddBackgroundWorker = NewWorker(mAddBackgroundWorker_DoWork, delegate { HandleAddCompleted(); });
            mDeleteBackgroundWorker = NewWorker(delegate(object sender, DoWorkEventArgs e)
            {
                // Deletes each selected ring in turn; a cancel in the reporter stops after the
                // current ring.
                ForEach((List<RingInfo>)e.Argument, (BackgroundWorker)sender, ring => mMediaHelper.DeleteRing(ring));
            }, delegate
            {
                // The reporter is closed first, then the list is reloaded so the deleted rings
                // disappear.
                HandleDeleteCompleted();
                BindData();
            });
            mExportBackgroundWorker = NewWorker(delegate(object sender, DoWorkEventArgs e)
            {
                object[] args = (object[])e.Argument;
                // The argument is { rings, folder }. Each ring is copied under its own file name,
                // and an existing file in the folder is overwritten.
                ForEach((List<RingInfo>)args[0], (BackgroundWorker)sender, ring => File.Copy(ring.Path, Path.Combine((string)args[1], Path.GetFileName(ring.Path)), true));
            }, delegate { HandleExportCompleted(); });
            mPlayBackgroundWorker = NewWorker(delegate(object sender, DoWorkEventArgs e)
            {
                object[] args = (object[])e.Argument;
                // The argument is { path, window handle }. This worker has no completion handler
                // beyond NewWorker's error message.
                mMediaHelper.Play((string)args[0], (IntPtr)args[1]);
            }, null);
            // Starts the first load of the phone's ringtones.
            BindData();
        }

        private BackgroundWorker NewWorker(DoWorkEventHandler doWork, RunWorkerCompletedEventHandler completed)
        {
            // Progress reporting is switched on because ForEach calls ReportProgress. Started from
            // the UI thread, the worker raises ProgressChanged and RunWorkerCompleted on it.
            BackgroundWorker worker = new BackgroundWorker { WorkerReportsProgress = true };
            worker.DoWork += doWork;
            worker.ProgressChanged += delegate(object sender, ProgressChangedEventArgs e) { if (mProgressReporter != null) mProgressReporter.ReportProgress(e.ProgressPercentage); };
            // This error handler is attached before completed, so the message box shows before the
            // worker's own completion runs.
            worker.RunWorkerCompleted += delegate(object sender, RunWorkerCompletedEventArgs e) { if (e.Error != null) MessageBox.Show(e.Error.Message); };
            if (completed != null) worker.RunWorkerCompleted += completed;
            return worker;
        }

        /// <summary>
        /// Does the work on each item and reports the progress; a cancel in the reporter stops it.
        /// </summary>
        private void ForEach<T>(IList<T> items, BackgroundWorker worker, Action<T> work)
        {
            // Cancel is checked before each item, so the item in progress always finishes. An
            // empty list does no work and reports nothing, which also avoids dividing by zero.
            for (int i = 0; i < items.Count && !(mProgressReporter != null && mProgressReporter.Cancel); i++)
            {
                work(items[i]);
                // The percent is the number of items done out of Count: with 3 items it reports
                // 33, 66 and then 100.
                worker.ReportProgress((i + 1) * 100 / items.Count);
            }
        }

        /// <summary>
        /// Adds files, or downloads a ringtone of the catalogue (a TaskInfo) first, to the phone.
        /// </summary>
        private void mAddBackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // The argument is either a TaskInfo from the catalogue or the string[] of chosen
            // files. A failed download throws, so nothing is added and NewWorker shows the error.
            TaskInfo task = e.Argument as TaskInfo;
            if (task != null)
                using (WebClient client = new WebClient())
                    client.DownloadFile(task.Url, task.SavePath);
            // A downloaded ring is added from its SavePath like one chosen file.
            ForEach(task != null ? new string[] { task.SavePath } : (string[])e.Argument, (BackgroundWorker)sender, file => mMediaHelper.AddRing(file));
        }

        private void tvwGroupList_SelectionChanged(object sender, WPFGroupSelectedChangedEventArgs e)
        {
            // Phone shows lstRing and Online shows the browser; any other item is a host group,
            // which hides the ringtone tool bar and shows the host's list and tool bar.
            bool isCustom = e.Item != mPhoneItem && e.Item != mOnlineItem;
            lstRing.Visibility = e.Item == mPhoneItem ? Visibility.Visible : Visibility.Collapsed;
            brwRingtone.Visibility = e.Item == mOnlineItem ? Visibility.Visible : Visibility.Collapsed;
            pnlToolBar.Visibility = isCustom ? Visibility.Collapsed : Visibility.Visible;
            if (mCustomListView != null) mCustomListView.Visibility = isCustom ? Visibility.Visible : Visibility.Collapsed;
            if (mCustomToolBar != null) mCustomToolBar.Visibility = isCustom ? Visibility.Visible : Visibility.Collapsed;
            // The catalogue is loaded only the first time Online is chosen, while the browser has
            // no URL. The waiting form opened here is closed in Browser_DocumentCompleted.
            if (e.Item == mOnlineItem && brwRingtone.Browser.Url == null)
            {
                WPFBaseForm ownerForm = OwnerForm;
                if (ownerForm != null) ownerForm.ShowWaitingForm(global::Language.Resources.Voice_Loading);
                brwRingtone.Browser.Navigate(string.Format(mRingtoneURL, mMediaHelper.Platform, mMediaHelper.Imei, typeof(VoiceControl).Assembly.GetName().Version));
            }
            // The host is told only about its own groups.
            if (isCustom && CustomSelected != null)
                CustomSelected(this, e);
        }

        private void BindData()
        {
            // A load already running is left alone. Its completion still closes the progress
            // window that the caller opened.
            if (!mLoadingBackgroundWorker.IsBusy)
                mLoadingBackgroundWorker.RunWorkerAsync();
        }

        private List<RingInfo> SelectedRings
        {
            // A copy of the selection, so a worker's list does not change when the user selects
            // other rows.
            get { return lstRing.SelectedItems.Cast<RingInfo>().ToList(); }
        }

        void ShowProgressReporter(string title, string header, bool canCancel)
        {
            // Each call creates a new reporter and replaces the reference; CloseWaitingForm closes
            // the current one.
            mProgressReporter = new ProgressReporterForm { Title = title, Header = header, CanCancel = canCancel };
            mProgressReporter.Show(OwnerForm);
        }

        /// <summary>
        /// Ends the wait: the progress reporter and the owner form's waiting form close.
        /// </summary>
        void CloseWaitingForm()
        {
            // Called after every load, delete and export. The second call after a delete and its
            // reload finds the reporter already null.
            if (mProgressReporter != null)
            {
                mProgressReporter.Close();
                mProgressReporter = null;
            }
            WPFBaseForm ownerForm = OwnerForm;
            if (ownerForm != null)
                ownerForm.CloseWaitingForm();
        }

        void Add()
        {
            // The filter becomes "Audio|*.asf;*.wm;..." over mMediaSupportExtenstion.
            Microsoft.Win32.OpenFileDialog dialog = new Microsoft.Win32.OpenFileDialog
            {
                Multiselect = true,
                Filter = "Audio|" + string.Join(";", mMediaSupportExtenstion.Select(extension => "*." + extension).ToArray())
            };
            // If the dialog is cancelled or an add is running, nothing happens.
            if (dialog.ShowDialog() != true || mAddBackgroundWorker.IsBusy) return;
            ShowProgressReporter(global::Language.Resources.Voice_Add, global::Language.Resources.Voice_Adding);
            mAddBackgroundWorker.RunWorkerAsync(dialog.FileNames);
        }

        void Export()
        {
            List<RingInfo> rings = SelectedRings;
            // Export needs at least one selected ring and an idle export worker; it then asks for
            // the target folder.
            if (rings.Count == 0 || mExportBackgroundWorker.IsBusy) return;
            System.Windows.Forms.FolderBrowserDialog dialog = new System.Windows.Forms.FolderBrowserDialog();
            if (dialog.ShowDialog() != System.Windows.Forms.DialogResult.OK) return;
            ShowProgressReporter(global::Language.Resources.ToolBar_Export, global::Language.Resources.Voice_Exporting);
            mExportBackgroundWorker.RunWorkerAsync(new object[] { rings, dialog.SelectedPath });
        }

        void Delete()
        {
            List<RingInfo> rings = SelectedRings;
            // Deletion also needs the user to answer Yes to the confirmation.
            if (rings.Count == 0 || mDeleteBackgroundWorker.IsBusy
                || MessageBox.Show(global::Language.Resources.Voice_DeleteConfirm, string.Empty, MessageBoxButton.YesNo) != MessageBoxResult.Yes) return;
            ShowProgressReporter(global::Language.Resources.ToolBar_Delete, global::Language.Resources.Voice_Deleting);
            mDeleteBackgroundWorker.RunWorkerAsync(rings);
        }

        /// <summary>
        /// Plays the row's ringtone (the one playing before stops): a kind the player knows plays in
        /// it, any other kind in the system's player.
        /// </summary>
        private void Play_Checked(object sender, RoutedEventArgs e)
        {
            ToggleButton button = (ToggleButton)sender;
            RingInfo ring = (RingInfo)button.DataContext;
            // Unchecking the previous button first runs Play_Unchecked for it while it is still
            // mCurrentPlayingUI, which stops its playback; only after that does this button become
            // current.
            if (mCurrentPlayingUI != null && mCurrentPlayingUI != button)
            {
                mClosedUI = mCurrentPlayingUI;
                mClosedUI.IsChecked = false;
            }
            mCurrentPlayingUI = button;
            // ".MP3" becomes "mp3", so the test ignores case.
            mIsPlayByPlayer = mMediaSupportExtenstion.Contains(Path.GetExtension(ring.Path).TrimStart('.').ToLowerInvariant());
            // Other kinds are opened by the shell with their default program, which this control
            // cannot stop.
            if (!mIsPlayByPlayer)
                Process.Start(ring.Path);
            else if (!mPlayBackgroundWorker.IsBusy)
            {
                // The handle is taken once the owner form exists; until then IntPtr.Zero is
                // passed.
                if (mHwnd == IntPtr.Zero && OwnerForm != null)
                    mHwnd = new WindowInteropHelper(OwnerForm).Handle;
                // While the play worker is busy, this click starts nothing.
                mPlayBackgroundWorker.RunWorkerAsync(new object[] { ring.Path, mHwnd });
            }
        }

        private void Play_Unchecked(object sender, RoutedEventArgs e)
        {
            // The button unchecked because another one started is cleared from mClosedUI here.
            if (sender == mClosedUI) mClosedUI = null;
            if (sender != mCurrentPlayingUI) return;
            mCurrentPlayingUI = null;
            // Only the current button's uncheck stops playback, and only when the player was used.
            if (mIsPlayByPlayer) mMediaHelper.Stop();
        }

        private void txtSearch_TextChanged(object sender, TextChangedEventArgs e)
        {
            mCurrentKeyword = txtSearch.Text;
            // Stop then Start restarts the 200 ms wait from this keystroke.
            mAsyncFilterTimer.Stop();
            mAsyncFilterTimer.Start();
            // The host learns of each change at once, without the delay.
            if (SearchTextChanged != null) SearchTextChanged(this, e);
        }

        /// <summary>
        /// The last key typed 200 ms ago: the list is filtered once.
        /// </summary>
        private void mAsyncFilterTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            // The timer is stopped so it fires once per pause in typing.
            mAsyncFilterTimer.Stop();
            // Filter touches lstRing, so it must run on the UI thread.
            Dispatcher.BeginInvoke(new Action(Filter));
        }

        private void Filter()
        {
            string keyword = mCurrentKeyword;
            // An empty keyword removes the filter. Otherwise a row stays when its Name contains
            // the keyword, ignoring case: "abc" keeps "My ABC Tone".
            lstRing.Items.Filter = string.IsNullOrEmpty(keyword) ? null
                : new Predicate<object>(item => ((RingInfo)item).Name.IndexOf(keyword, StringComparison.OrdinalIgnoreCase) >= 0);
        }

        private static void IsCheckAllChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            VoiceControl control = (VoiceControl)d;
            // Only a real true or false acts; null, the mixed state, leaves the selection as it
            // is.
            if (e.NewValue as bool? == true)
                control.lstRing.SelectAll();
            else if (e.NewValue as bool? == false)
                control.lstRing.UnselectAll();
        }

        private void InitContextMenu()
        {
            mniExport = new MenuItem { Header = global::Language.Resources.ToolBar_Export };
            mniExport.Click += mniExport_Click;
            mniDelete = new MenuItem { Header = global::Language.Resources.ToolBar_Delete };
            mniDelete.Click += mniDelete_Click;
            mniMaker = new MenuItem { Header = global::Language.Resources.Voice_Maker };
            mniMaker.Click += mniMaker_Click;
            mnu = new ContextMenu();
            mnu.Items.Add(mniExport);
            mnu.Items.Add(mniDelete);
            mnu.Items.Add(mniMaker);
            // Cutting a ringtone needs exactly one selected row, so the Maker item is enabled only
            // then.
            mnu.Opened += delegate { mniMaker.IsEnabled = lstRing.SelectedItems.Count == 1; };
            lstRing.ContextMenu = mnu;
        }

        /// <summary>
        /// Cuts a new ringtone out of the selected one in the ring maker and adds it to the phone.
        /// </summary>
        private void mniMaker_Click(object sender, RoutedEventArgs e)
        {
            // The menu item is enabled only for one row, but an empty selection is still guarded.
            RingInfo ring = SelectedRings.FirstOrDefault();
            if (ring == null) return;
            RingMakerControl maker = new RingMakerControl();
            WPFBaseForm form = new WPFBaseForm { Content = maker, Title = global::Language.Resources.Voice_Maker, Width = 640, Height = 260, Owner = OwnerForm, WindowStartupLocation = WindowStartupLocation.CenterOwner };
            // The ring is opened in the maker before the modal dialog is shown.
            maker.Open(ring.Path);
            form.ShowDialog();
            // RingFile is set only when the maker produced a file. If an add is running, the new
            // file is not added.
            if (maker.RingFile != null && !mAddBackgroundWorker.IsBusy)
            {
                ShowProgressReporter(global::Language.Resources.Voice_Add, global::Language.Resources.Voice_Adding);
                mAddBackgroundWorker.RunWorkerAsync(new string[] { maker.RingFile });
            }
        }

        /// <summary>
        /// A ringtone of the catalogue is added to the phone instead of being opened.
        /// </summary>
        private void Browser_Navigating(object sender, System.Windows.Forms.WebBrowserNavigatingEventArgs e)
        {
            // The extension comes from the URL path, so a query string does not affect it.
            string extension = Path.GetExtension(e.Url.AbsolutePath).TrimStart('.').ToLowerInvariant();
            // Links that are not audio, and any link while an add runs, navigate as usual.
            if (!mMediaSupportExtenstion.Contains(extension) || mAddBackgroundWorker.IsBusy) return;
            e.Cancel = true;
            // The file keeps its unescaped name in the temp folder: a path ending "/My%20Tone.mp3"
            // is saved as "My Tone.mp3".
            taskInfoSel = new TaskInfo { Url = e.Url.ToString(), SavePath = Path.Combine(Path.GetTempPath(), Path.GetFileName(Uri.UnescapeDataString(e.Url.AbsolutePath))) };
            // The download cannot be cancelled, so the reporter shows no cancel.
            ShowProgressReporter(global::Language.Resources.Voice_Add, global::Language.Resources.Voice_Adding, false);
            mAddBackgroundWorker.RunWorkerAsync(taskInfoSel);
        }

        private void Browser_DocumentCompleted(object sender, System.Windows.Forms.WebBrowserDocumentCompletedEventArgs e)
        {
            // Each new document has its own window; removing first keeps Window_Error attached
            // once.
            brwRingtone.Browser.Document.Window.Error -= new System.Windows.Forms.HtmlElementErrorEventHandler(Window_Error);
            brwRingtone.Browser.Document.Window.Error += new System.Windows.Forms.HtmlElementErrorEventHandler(Window_Error);
            WPFBaseForm ownerForm = OwnerForm;
            // Closes the waiting form shown when Online was first selected.
            if (ownerForm != null) ownerForm.CloseWaitingForm();
        }

        /// <summary>
        /// Stops the filter timer, the browser's events and the ringtone playing.
        /// </summary>
        void UnRegisterEvent()
        {
            mAsyncFilterTimer.Stop();
            mAsyncFilterTimer.Elapsed -= new ElapsedEventHandler(mAsyncFilterTimer_Elapsed);
            brwRingtone.Browser.Navigating -= new System.Windows.Forms.WebBrowserNavigatingEventHandler(Browser_Navigating);
            brwRingtone.Browser.DocumentCompleted -= new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(Browser_DocumentCompleted);
            // Unchecking runs Play_Unchecked, which stops the player if it is playing.
            if (mCurrentPlayingUI != null) mCurrentPlayingUI.IsChecked = false;
        }

        #region UI事件

        void Window_Error(object sender, System.Windows.Forms.HtmlElementErrorEventArgs e)
        {
            // Marking the script error handled keeps the browser from reporting it.
            e.Handled = true;
        }

        void ShowProgressReporter(string title, string header)
        {
            ShowProgressReporter(title, header, true);
        }

        private void btnAdd_Command(object sender, RichCommandButtonEventArgs e)
        {
            Add();
        }

        private void btnExport_Command(object sender, RichCommandButtonEventArgs e)
        {
            Export();
        }

        private void btnDelete_Command(object sender, RichCommandButtonEventArgs e)
        {
            Delete();
        }

        private void mniExport_Click(object sender, RoutedEventArgs e)
        {
            Export();
        }

        private void mniDelete_Click(object sender, RoutedEventArgs e)
        {
            Delete();
        }
        #endregion

        /// <summary>
        /// The host calls this when the control goes away, so the timer, the browser handlers and
        /// playback stop.
        /// </summary>
        public void Closing()
        {
            UnRegisterEvent();
        }

        private void HandleLoadingCompleted()
        {
            CloseWaitingForm();
        }

        private void HandleDeleteCompleted()
        {
            CloseWaitingForm();
        }

        private void HandleExportCompleted()
        {
            CloseWaitingForm();
        }

        private void HandleAddCompleted()
        {
            // The reload's completion closes the add's progress window.
            BindData();
        }
    }

    /// <summary>
    /// A ringtone's IsSystem as its kind: System or Custom, and back.
    /// </summary>
    public partial class SystemRingConverter : System.Windows.Data.IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Only a boxed true gives the System text; false, null or any other value gives
            // Custom.
            return true.Equals(value) ? global::Language.Resources.Voice_System : global::Language.Resources.Voice_Custom;
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Any text other than the System text, including null, gives false.
            return global::Language.Resources.Voice_System.Equals(value);
        }
    }

    /// <summary>
    /// A size in bytes as FileSizeConverter writes it; one way only.
    /// </summary>
    public partial class FileSizeToStringConverter : System.Windows.Data.IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return FileSizeConverter.Instance.Convert(value, targetType, parameter, culture);
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }

    [System.Windows.Data.ValueConversion(typeof(long), typeof(string))]
    public partial class FileSizeConverter : System.Windows.Data.IValueConverter
    {
        /// <summary>
        /// One shared instance, also used by FileSizeToStringConverter.
        /// </summary>
        public static FileSizeConverter Instance = new FileSizeConverter();

        #region IValueConverter 成员

        /// <summary>
        /// Bytes in the largest unit that leaves at least 1: 500 gives "500 B", 1536 "1.5 KB".
        /// </summary>
        public System.Object Convert(System.Object value, System.Type targetType, System.Object parameter, System.Globalization.CultureInfo culture)
        {
            // A null value becomes 0, and the result is "0 B".
            double size = System.Convert.ToDouble(value, culture);
            string[] units = { "B", "KB", "MB", "GB" };
            int unit = 0;
            // Sizes of 1024 GB and more stay in GB: 2 TB gives "2048 GB".
            for (; size >= 1024 && unit < units.Length - 1; unit++)
                size /= 1024;
            // Bytes show no decimals; the other units show one at most. 1048575 bytes is 1023.999
            // KB and rounds to "1024 KB".
            return size.ToString(unit == 0 ? "0" : "0.#", culture) + " " + units[unit];
        }

        public System.Object ConvertBack(System.Object value, System.Type targetType, System.Object parameter, System.Globalization.CultureInfo culture)
        {
            throw new System.NotSupportedException("ConvertBack not supported");
        }
        #endregion
    }

    public class UploadAudioEventArgs : EventArgs
    {
        private string path;
        private bool isSetRing;

        public UploadAudioEventArgs(string _path, bool _isSetRing)
        {
            path = _path;
            isSetRing = _isSetRing;
        }

        public string Path
        {
            get { return path; }
            set { path = value; }
        }

        public bool IsSetRing
        {
            get { return isSetRing; }
            set { isSetRing = value; }
        }

    }
}
