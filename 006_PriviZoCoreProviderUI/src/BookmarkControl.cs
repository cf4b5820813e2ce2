using System;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Device;
using PriviZo.Core.Provider;
using PriviZo.Core.Provider.Bookmark;
using System.Windows.Input;

using PriviZo.Core.Provider.Contact;
using PriviZo.Core.Provider.CallRecord;
using WPFUILib;
using System.ComponentModel;
using System.Windows.Interop;
using Utility.Extensions;
using PriviZo.Core.Provider.Organizer;
using Framework.Win32;
using Utility;
using PriviZo.Core.Provider.ExportImport;
using ShortcutItem = PriviZo.Core.Device.DBFileOptItemsType.Shortcut;
using BrowserProfileItem = PriviZo.Core.Device.DBFileOptItemsType.BrowserProfile;
using PriviZo.Core.Provider.Backup;
using PriviZo.Core.Device.IE;
using PriviZo.Core.Device.BestProvider;
using PriviZo.Core.Device.BProvider.Item2012.Bookmark;
using PriviZo.Core.Device.File;
using PriviZo.Core.Device.Info;
using PriviZo.Core.Base;
using System.Windows.Markup;


namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Bookmark.xaml 的交互逻辑
    /// </summary>
    public partial class BookmarkControl : UserControl, IComponentConnector
    {
        /// <summary>
        /// SyncButton可见性
        /// </summary>
        public Visibility SyncButtonVisible
        {
            // Reads and writes the button's own Visibility, so setting this from XAML before
            // InitializeComponent has run would meet a null button.
            get { return btnSynToPhone.Visibility; }
            set { btnSynToPhone.Visibility = value; }
        }

        #region fields

        private BackgroundWorker backgroundWorker;

        #endregion fields

        private ICommand _menuItemCommand;
        public ICommand MenuItemCommand { get { return _menuItemCommand; } }

        #region ctor

        public BookmarkControl()
        {
            InitializeComponent();

            // The control binds to itself, so XAML bindings such as MenuItemCommand resolve
            // against this instance.
            this.DataContext = this;

            backgroundWorker = new BackgroundWorker();
            // Cancellation and progress are switched on here; calling CancelAsync or
            // ReportProgress on a worker without these flags throws InvalidOperationException.
            backgroundWorker.WorkerSupportsCancellation = true;
            backgroundWorker.WorkerReportsProgress = true;

            backgroundWorker.DoWork += new DoWorkEventHandler(worker_DoWork);
            backgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            backgroundWorker.ProgressChanged += new ProgressChangedEventHandler(worker_ProgressChanged);
           
            // AddHandler with the routed event receives double clicks even when a child element
            // inside the list has already marked the event handled.
            lstBookmark.AddHandler(ListView.MouseDoubleClickEvent
                        , new MouseButtonEventHandler(lstBookmark_MouseDoubleClick)
                        );

            // The tunnelling PreviewMouseDown reaches this handler before the tree items act on
            // the click.
            treeView_Folder.AddHandler(TreeView.PreviewMouseDownEvent,
                        new MouseButtonEventHandler(treeView_Folder_PreviewMouseDown)
                        );

           
        }

        #endregion ctor

        private bool isRunning;
        /// <summary>
        /// Progress counters for the background run: current counts finished items out of
        /// totalCount.
        /// </summary>
        private int current = 0;
        private int totalCount = 0;
        private WPFUILib.WPFGroupSelectedChangedEventArgs eArgs = null;
        private BookmarkUserState currentItem = null;
        private string currentCommand = string.Empty;
 
        private void btnEdit_Command(object sender, RichCommandButtonEventArgs e)
        {
            // False is passed here; EditBookmark takes the meaning of this flag.
            EditBookmark(false);
        }

        private void btnDelete_Command(object sender, RichCommandButtonEventArgs e)
        {
            DeleteBookmark();
        }
       
        private void btnSynToPhone_Command(object sender, RichCommandButtonEventArgs e)
        {
            Sync();
        }
        /// <summary>
        /// 切换语言
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BookmarkControl_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }
    }
}
