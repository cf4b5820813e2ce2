using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.ComponentModel;
using System.Windows.Threading;
using System.Timers;
using WPFUILib;
using PriviZo.Core.Utility.UI;
using SkinLib;
using WPFToolkit.Extended;
using System.Windows.Interop;

using PriviZo.Core.Provider;
using PriviZo.Core.Framework;
using PriviZo.Core.Application;
using System.Windows.Controls.Primitives;
using PriviZo.Core.Framework.UI;
using PriviZo.Core.Provider.UI.UploadService;
using PriviZo.Core.RemotingIpc;
using PriviZo.Core.CoreService;
using PriviZo.Core.Utility;
using PriviZo.Core.Device;
using PriviZo.Core.Provider.UI.Application;

namespace PriviZo.Core.Provider.UI
{
    public partial class VoiceControl : UserControl
    {
        /// <summary>
        /// Looked up on first access and cached. If the lookup returns null, it is tried again on
        /// the next access.
        /// </summary>
        private WPFBaseForm _OwnerForm = null;
        protected WPFBaseForm OwnerForm
        {
            get
            {
                if (null == _OwnerForm)
                    _OwnerForm = WPFBaseForm.FindOwnerForm(this);
                return _OwnerForm;
            }
        }

        public ListView CustomListView { get; set; }

        public DockPanel CustomToolBar { get; set; }

        public RichCommandButton AddButton { get { return btnAdd; } }

        public WPFGroupList GroupList { get { return tvwGroupList; } }


        /// <summary>
        /// System.Timers.Timer raises Elapsed on a thread-pool thread, so its handler must marshal
        /// to the dispatcher before touching any control.
        /// </summary>
        Timer mAsyncFilterTimer = null;

        string mCurrentKeyword = string.Empty;

        System.ComponentModel.BackgroundWorker mLoadingBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mDeleteBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mAddBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mExportBackgroundWorker = null;

        System.ComponentModel.BackgroundWorker mPlayBackgroundWorker = null;

        public event EventHandler<WPFGroupSelectedChangedEventArgs> CustomSelected;

        public event EventHandler ListViewInited;

        public event EventHandler CustomListViewInited;

        public event EventHandler<TextChangedEventArgs> SearchTextChanged;

        System.Windows.Controls.Primitives.ToggleButton mCurrentPlayingUI = null;

        System.Windows.Controls.Primitives.ToggleButton mClosedUI = null;

        /// <summary>
        /// Composite format string. Its three placeholders are filled in order with the platform,
        /// imei and cv query values.
        /// </summary>
        string mRingtoneURL = "http://ringtones.example/Ring/All/index.aspx?platform={0}&imei={1}&cv={2}";

        /// <summary>
        /// The default value is null. Bindings are two-way by default, so a bound source receives
        /// changes. IsCheckAllChanged runs on every change.
        /// </summary>
        public static readonly DependencyProperty CheckAllProperty = DependencyProperty.Register("CheckAll", typeof(bool?), typeof(VoiceControl), new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, new PropertyChangedCallback(IsCheckAllChanged)));

        TaskInfo taskInfoSel = null;
        Timer mWaitingTimer = null;
        bool mFlag = true;

        IMediaHelper mMediaHelper = null;
        IntPtr mHwnd = IntPtr.Zero;

        bool mIsPlayByPlayer = false;

        /// <summary>
        /// Extensions are listed without the leading dot, so compare against an extension with its
        /// dot removed.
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

            mAsyncFilterTimer = new Timer();
            // Interval is in milliseconds, so the filter handler runs at most five times a second
            // while the timer is enabled.
            mAsyncFilterTimer.Interval = 200;
            mAsyncFilterTimer.Elapsed += new ElapsedEventHandler(mAsyncFilterTimer_Elapsed);

            // Hides the browser's script error dialogs for pages shown in the ringtone catalogue.
            brwRingtone.Browser.ScriptErrorsSuppressed = true;
            brwRingtone.Browser.Navigating += new System.Windows.Forms.WebBrowserNavigatingEventHandler(Browser_Navigating);
            // Removing before adding leaves exactly one subscription. Removing a handler that was
            // never added does nothing.
            brwRingtone.Browser.DocumentCompleted -= new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(Browser_DocumentCompleted);
            brwRingtone.Browser.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(Browser_DocumentCompleted);
        }

        /// <summary>
        /// The WPF property wrapper only forwards to GetValue and SetValue. Bindings and styles set
        /// the dependency property directly and never pass through this setter.
        /// </summary>
        public System.Nullable<Boolean> CheckAll
        {
            get { return (bool?)GetValue(CheckAllProperty); }

            set
            {
                SetValue(CheckAllProperty, value);
            }
        }

        #region UI事件

        void Window_Error(object sender, System.Windows.Forms.HtmlElementErrorEventArgs e)
        {
            // Marking the error as handled stops the page's script error from surfacing.
            e.Handled = true;
        }

        void ShowProgressReporter(string title, string header)
        {
            // Same as the three-argument overload with true as the third argument.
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
        /// Detaches event subscriptions. Call this when the host closes.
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
            // Unlike the other completion handlers, this one rebinds the data instead of closing
            // the waiting form.
            BindData();
        }
    }

    public partial class SystemRingConverter : System.Windows.Data.IValueConverter
    {
    }

    public partial class FileSizeToStringConverter : System.Windows.Data.IValueConverter
    {
    }

    [System.Windows.Data.ValueConversion(typeof(long), typeof(string))]
    public partial class FileSizeConverter : System.Windows.Data.IValueConverter
    {
        /// <summary>
        /// Shared instance for use from XAML through x:Static.
        /// </summary>
        public static FileSizeConverter Instance = new FileSizeConverter();

        #region IValueConverter 成员

        /// <summary>
        /// One-way only. A two-way binding through this converter throws NotSupportedException when
        /// it writes back.
        /// </summary>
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

        /// <summary>
        /// Both values can be replaced later through the setters.
        /// </summary>
        public UploadAudioEventArgs(string _path, bool _isSetRing)
        {
            path = _path;
            isSetRing = _isSetRing;
        }

        public string Path
        {
            set { path = value; }
        }

        public bool IsSetRing
        {
            set { isSetRing = value; }
        }

    }
}
