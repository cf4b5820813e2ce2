using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Threading;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using System.Windows.Threading;
using PriviZo.JigCore;
using WPFUILib;
using PriviZo.Core.Provider.UI.Common;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// SmsControl.xaml 的交互逻辑
    /// </summary>
    public partial class SMSControl : UserControl
    {
        public SMSControl()
        {
            mApplication = null;
            mLanguageService = null;
            mLogService = null;
            _DeviceService = null;
            mSMSPrivater = null;
            mAddressBookProvider = null;
            mProgressReporter = null;
            mlstContact = null;
            mlstFolder = null;
            mlstSMS = null;
            mCurrentKeyword = string.Empty;
            mCurrentFolder = null;
            mCurrentContact = null;
            _operationType = SMSOperationType.Normal;
            mFlagTimer = null;
            mDeleteBackgroundWorker = null;
            mLoadingBackgroundWorker = null;
            mImportBackgroundWorker = null;
            mContactContextMenu = null;
            mniContactReplay = null;
            mniContactAddContact = null;
            mniContactAdd = null;
            mniContactDelete = null;
            mSMSContextMenu = null;
            mniSMSReplay = null;
            mniSMSTranmit = null;
            mniSMSDelete = null;
            mniSMSAdd = null;

            // The XAML must be loaded first, because the context menus are built after the named
            // elements exist.
            InitializeComponent();
            InitContextMenu();

            // System.Timers raises Elapsed on a thread-pool thread, so the handler cannot touch
            // WPF elements without going through the dispatcher. The interval is 2000 ms.
            mFlagTimer = new System.Timers.Timer();
            mFlagTimer.Interval = 2000;
            mFlagTimer.Elapsed += new ElapsedEventHandler(mFlagTimer_Elapsed);
        }

        private ListBox _currentListBox;

        private SMSHelper _smsHelper;

        private ObservableCollection<SMSUIContactItem> mlstContact;

        private ObservableCollection<SMSUIFolderItem> mlstFolder;

        private string mCurrentKeyword;

        private SMSUIFolderItem mCurrentFolder;

        private SMSUIContactItem mCurrentContact;

        private SMSOperationType _operationType;

        private System.Timers.Timer mFlagTimer;
        private BackgroundWorker mDeleteBackgroundWorker;
        private BackgroundWorker mLoadingBackgroundWorker;
        private BackgroundWorker mImportBackgroundWorker;

        private ContextMenu mContactContextMenu;
        private MenuItem mniContactReplay;
        private MenuItem mniContactAddContact;
        private MenuItem mniContactAdd;
        private MenuItem mniContactDelete;

        private ContextMenu mSMSContextMenu;
        private MenuItem mniSMSReplay;
        private MenuItem mniSMSTranmit;
        private MenuItem mniSMSDelete;
        private MenuItem mniSMSAdd;

        /// <summary>
        /// Every access creates a new instance, so no state or event subscriptions carry over from
        /// one use to the next.
        /// </summary>
        private SMSHelper SMSHelper
        {
            get
            {
                return new SMSHelper();
            }
        }

        protected WPFUILib.WPFBaseForm OwnerForm
        {
            get
            {
                return _OwnerForm;
            }
        }
        private WPFBaseForm _OwnerForm;

        /// <summary>
        /// 是否显示同步按钮
        /// </summary>
        public bool SyncButtonVisible
        {
            get
            {
                return this.btn_Sync.Visibility == System.Windows.Visibility.Visible; ;
            }
            set
            {
                // Collapsed, unlike Hidden, also gives up the button's layout space.
                if (value)
                {
                    this.btn_Sync.Visibility = System.Windows.Visibility.Visible;
                }
                else
                {
                    this.btn_Sync.Visibility = System.Windows.Visibility.Collapsed;
                }
            }
        }

        /// <summary>
        /// 控制是否编辑按钮显示
        /// </summary>
        public bool EditButtonVisible
        {
            set { }
        }

        /// <summary>
        /// 新增控件
        /// </summary>
        public RichCommandButton AddButton
        {
            get { return this.btn_Add; }
        }

        /// <summary>
        /// 显示默认数据
        /// </summary>
        public void LoadData()
        {
            // Loads with false, whereas ReloadData passes true.
            LoadData(false);
        }

        private void ShowProgressReporter(string title, string header)
        {
            ShowProgressReporter(title, header, true);
        }

        private void mniSMSReplay_Click(object sender, RoutedEventArgs e)
        {
            Replay();
        }

        private void mniSMSTranmit_Click(object sender, RoutedEventArgs e)
        {
            Transmit();
        }

        private void mniSMSDelete_Click(object sender, RoutedEventArgs e)
        {
            Delete();
        }

        private void mniAddContact_Click(object sender, RoutedEventArgs e)
        {
            AddContact();
        }

        private void mniContactAdd_Click(object sender, RoutedEventArgs e)
        {
            SMSGroup();
        }

        private void ReloadData()
        {
            LoadData(true);
        }
    }

    /// <summary>
    /// 界面文件夹模型
    /// </summary>
    class SMSUIFolderItem : INotifyPropertyChanged
    {
        /// <summary>
        /// SMS文件夹标识
        /// </summary>
        public byte[] Id { get; set; }

        /// <summary>
        /// Kept as a separate property for binding; it always returns Name.
        /// </summary>
        public string DisplayName
        {
            get
            {
                return Name;
            }
        }

        /// <summary>
        /// 文件夹名称
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// 文件夹路径
        /// </summary>
        public string Path { get; set; }

        /// <summary>
        /// 消息条数
        /// </summary>
        public int SMSCount { get; set; }

        private int mSMSCount;
        private DateTime mLastSMSDateTime;

        private bool mHasUndReadSMS;

        public event PropertyChangedEventHandler PropertyChanged;

    }

    public class SMSHelper
    {
        /// <summary>
        /// Returns the converted defaultValue for null, DBNull, or any value that fails to convert.
        /// For example, GetValue&lt;int&gt;("12", 0) gives 12 and GetValue&lt;int&gt;("ab", 0)
        /// gives 0. If defaultValue itself cannot convert, the catch block throws.
        /// </summary>
        public static T GetValue<T>(object DBData, object defaultValue)
        {
            try
            {
                if (DBData == null || DBData is DBNull)
                {
                    return (T)Convert.ChangeType(defaultValue, typeof(T));
                }
                else
                {
                    return (T)Convert.ChangeType(DBData, typeof(T));
                }
            }
            catch
            {
                return (T)Convert.ChangeType(defaultValue, typeof(T));
            }
        }

        /// <summary>
        /// 备份进度变化事件
        /// </summary>
        public event EventHandler<SyncProgressEventArgs> SyncProgress;

        /// <summary>
        /// 备份完成事件
        /// </summary>
        public event EventHandler<SyncCompletedEventArgs> SyncCompleted;
    }
}
