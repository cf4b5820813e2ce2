/*
 * The application manager panel. A grouped category list, lst, switches one content host,
 * pnlContain, between the store, the downloading list, the downloaded list and the installed list,
 * all created once in the constructor. Loading and uninstalling applications run on worker threads
 * and update the UI through Dispatcher.Invoke. The check state for multiple uninstalls lives on
 * each ApplicationItem.IsChecked, and CheckItems sums it up into CheckAll and the uninstall
 * button. Most user actions are raised as events for the host, while update checks go to the
 * AppStore directly.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using ParsingModel.MainUI;
using System.Windows.Media.Animation;
using WPFUILib;
using PriviZo.Core.Provider.Context;
using ParsingModel.Provider.Service;
using System.IO;
using System.Windows.Threading;
using System.Threading;
using System.Windows.Media.Effects;
using PriviZo.Core.Provider.UI.Application;


namespace PriviZo.Core.Provider.UI
{
    public delegate void ApplicationEventActionDelegate(object sender, ApplicationEventArgs args);
    /// <summary>
    /// Returns bool, but the callers in this class ignore the result.
    /// </summary>
    public delegate bool ResourceActiveDelegate(ApplicationItem item, ApplicationOperateKind kind);
    /// <summary>
    /// ApplicationControl.xaml 的交互逻辑
    /// </summary>
    public partial class ApplicationControl : UserControl
    {
        private string packbagPath;
        private InstalledAppList _pnlInstallEdList;
        private AppStore _appStore;
        private DownLoadList _downLoadList;
        private DownLoadingList _downLoadingList;

        public string PackbagPath
        {
            set { packbagPath = value; }
        }

        /// <summary>
        /// CheckItems sets this from the number of checked rows.
        /// </summary>
        public void SetUninstallSelectAppEnable(bool able)
        {
            btnUninstallSelectApp.IsEnabled = able;
        }

        public ApplicationControl()
        {
            InitializeComponent();

            _appStore = new AppStore() { Name = "btnWebApp_Click" };
            // WPF raises Loaded each time the store is put into pnlContain, so switching to the
            // store also reloads the installed list.
            _appStore.Loaded += _appStore_Loaded;
            _pnlInstallEdList = new InstalledAppList();
            _pnlInstallEdList.OnItemCheckBoxClick += pnlInstallEdList_OnItemCheckBoxClick;
            _pnlInstallEdList.OnDeleteAppClick += pnlInstallEdList_OnDeleteAppClick;
            _pnlInstallEdList.OnCheckBoxClick += pnlInstallEdList_OnCheckBoxClick;
            _downLoadList = new DownLoadList();
            _downLoadList.OnReDownload += btnReDownload_Click;
            _downLoadList.OnInstall += downLoadList_OnInstall;
            _downLoadingList = new DownLoadingList();
            // These properties alias the child controls' ListViews. They must be set before
            // UpdateSoftwateCategory, which reads their Items.Count.
            lstTest = _pnlInstallEdList.InstalledList;
            lstDownloading = _downLoadingList.lstDownloading;
            lstDownloaded = _downLoadList.lstDownload;
            UpdateSoftwateCategory();
            lst.Selected = true;
        }

        private void ItemCheckBox_Click(object sender, RoutedEventArgs e)
        {
            CheckItems();
        }

        private void pnlInstallEdList_OnItemCheckBoxClick(object sender, RoutedEventArgs e)
        {
            ItemCheckBox_Click(sender, e);
        }

        private void pnlInstallEdList_OnDeleteAppClick(object sender, RoutedEventArgs e)
        {
            DeleteApp_Click(sender, e);
        }

        private void pnlInstallEdList_OnCheckBoxClick(object sender, RoutedEventArgs e)
        {
            CheckBox_Click(sender, e);
        }

        Thread loadAppThread;
        /// <summary>
        /// Any earlier load thread is aborted before a new one starts UpdateLocalApp.
        /// </summary>
        void _appStore_Loaded(object sender, RoutedEventArgs e)
        {
            //更新本地软件分类
            if (loadAppThread != null)
            {
                loadAppThread.Abort();
            }
            loadAppThread = new Thread(new ThreadStart(UpdateLocalApp));
            loadAppThread.Start();
        }

        public event EventHandler OnAddLocalApp;
        private void btnAddSoftware_Click(object sender, RoutedEventArgs e)
        {
            if (OnAddLocalApp != null)
            {
                // The add, backup and restore events are raised with null event data and the
                // clicked button as sender.
                OnAddLocalApp(sender, null);
            }
        }

        public event ApplicationEventActionDelegate OnAppBackUp;
        private void btnSavaApp_Click(object sender, RoutedEventArgs e)
        {

            if (OnAppBackUp != null)
                OnAppBackUp(sender, null);
        }

        public event EventHandler OnAppRestore;
        private void btnRestoreApp_Click(object sender, RoutedEventArgs e)
        {
            if (OnAppRestore != null)
                OnAppRestore(sender, null);
        }

        public event ResourceActiveDelegate OnResourceActive;
        /// <summary>
        /// The text is split on backslash, '@' and '$', and its first part is the application ID.
        /// For example, "12@game" looks up ID 12. The first part must be a number that fits Int16,
        /// or Convert.ToInt16 throws. Nothing happens without a subscriber or when the ID is not
        /// found.
        /// </summary>
        void RunApplication(string application)
        {
            if(OnResourceActive!=null)
            {
                string[] s = application.Split(@"\@$".ToCharArray());
                ApplicationService service = new ApplicationService();
                ApplicationItem item = service.GetApplicationById(Convert.ToInt16(s[0]));
                if(item !=null)
                {
                    OnResourceActive(item, ApplicationOperateKind.Run);
                }
            }
        }


        public event ApplicationEventActionDelegate OnAppUninstall;

        private void lstInstalledApp_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (pnlUnInstallProgress.Visibility == System.Windows.Visibility.Visible)
                return;
        }

        public event ApplicationEventActionDelegate OnAppInstall;

        private void downLoadList_OnInstall(object sender, EventArgs e)
        {
            // Only a row selected in the downloaded list is installed. With no selection, or no
            // subscriber, no event is raised.
            ApplicationItem item = _downLoadList.lstDownload.SelectedItem as ApplicationItem;
            if (item != null && OnAppInstall != null)
                OnAppInstall(this, new ApplicationEventArgs(item));
        }

        private void btnReDownload_Click(object sender, RoutedEventArgs e)
        {
            // The sender must be the DownLoadList, which both its redownload paths pass.
            DownLoadList list = sender as DownLoadList;
            ApplicationItem item = list.lstDownload.SelectedItem as ApplicationItem;
            // Both branches run only while OnResourceActive has a subscriber.
            if (OnResourceActive != null)
            {
                if (isDownloadCenterInstall == true)
                {
                    // InstallApp is a delegate. When it is unset, or no row is selected, no install takes place.
                    if(null!= ResourceServices.InstallApp && item != null)
                    {
                        ResourceServices.InstallApp(item, item.Filepath);
                    }
                }
                else
                {
                    // The item may be null when no row is selected, and it is passed on as it is.
                    OnResourceActive(item, ApplicationOperateKind.ReDownload);
                }
            }
        }

        public event EventHandler<WPFUILib.WPFGroupSelectedChangedEventArgs> OnAppClassSelectionChanged;

        public event EventHandler OnSelectPnlChanged;

        /// <summary>
        /// Shows the chosen category's panel. Showing the download center first renames the store's
        /// pictures for the downloaded apps (FileReName).
        /// </summary>
        private void lst_SelectionChanged(object sender, WPFGroupSelectedChangedEventArgs e)
        {
            // The Tag must be an APPCLASS, as UpdateSoftwateCategory sets it. Every kind other
            // than the first three, DownLoaded included, falls to the download list branch. Both
            // events fire after the panel has been switched.
            APPCLASS kind = (APPCLASS)e.Item.Tag;
            if (kind == APPCLASS.AppStore)
                BindingWebApp();
            else if (kind == APPCLASS.InstalledAppList)
                BindingLocalApp();
            else if (kind == APPCLASS.DownLoading)
                pnlContain.Child = _downLoadingList;
            else
            {
                FileReName();
                if (OnUpdateImage != null)
                    OnUpdateImage(this, EventArgs.Empty);
                pnlContain.Child = _downLoadList;
            }
            if (OnSelectPnlChanged != null)
                OnSelectPnlChanged(this, EventArgs.Empty);
            if (OnAppClassSelectionChanged != null)
                OnAppClassSelectionChanged(this, e);
        }

        private void btnOpenDownloadCenter_Click(object sender, RoutedEventArgs e)
        {
            // Selects every item tagged DownLoaded. Every item's Tag must be an APPCLASS or the
            // cast throws.
            foreach (WPFGroup group in lst.Groups)
                foreach (WPFGroupItem item in group.Items)
                    if ((APPCLASS)item.Tag == APPCLASS.DownLoaded)
                        item.IsSelected = true;
        }

        #region function
        public bool BtnSaveAppVisibility
        {
            // False collapses the button, so it takes no layout space.
            set { btnSavaApp.Visibility = value == true ? Visibility.Visible : Visibility.Collapsed; }
        }
        public bool BtnRestoreAppVisibility
        {
            set { btnRestoreApp.Visibility = value == true ? Visibility.Visible : Visibility.Collapsed; }
        }

        //绑定本地应用程序: shown and reloaded from the phone
        public void BindingLocalApp()
        {
            // The null arguments are not used. The call only restarts the background load of the
            // phone's applications.
            pnlContain.Child = _pnlInstallEdList;
            _appStore_Loaded(this, null);
        }

        //绑定网络应用程序
        public void BindingWebApp()
        {
            pnlContain.Child = _appStore;
        }


        public string MemoryStore
        {
            get { return txtMemoryStore.Text; }
            set { txtMemoryStore.Text = value; }
        }

        //显示卸载面板
        public Visibility UnInstallPanelVisibility
        {
            get { return pnlUnInstallProgress.Visibility; }
            set { pnlUnInstallProgress.Visibility = value; }
        }

        public double UnInstallProgressValue
        {
            set
            {
                this.unInstallProgress.Value = value;
            }
        }

        /// <summary>
        /// 重命名文件
        /// </summary>
        private void FileReName()
        {
            /****************************************************************************
             * Eg：1、本地安装
             *     2、点击下载中心下载已安装的应用程序
             *     3、进入首页，点击下载中心，去更新图片
             * 
             * 说    明：1、本地安装和下载中心安装只能选择一种
             *          2、下载中心安装包含本地安装
             * **************************************************************************/
            try
            {
                // Copies store-folder files whose app is in the download folder into downLoadPath
                // + "online", then pairs the copied .lnk files with the other copies by index.
                string downLoadPath = PriviZo.Core.Provider.Context.Common.AppStoreDownLoadFilePath;
                string installPath = PriviZo.Core.Provider.Context.Common.AppStoreFilePath;

                //不存在目录
                if (!Directory.Exists(downLoadPath))
                    return;

                //定制已清空所有图片
                DirectoryInfo info = new DirectoryInfo(installPath);
                // A store folder with no entries means there is nothing to copy.
                if (info.GetFileSystemInfos().Length == 0) return;

                List<string> fileName = new List<string>();
                DirectoryInfo theFolder = new DirectoryInfo(downLoadPath);

                //iterate through the files and folders inside our folder
                foreach (var NextFolder in theFolder.GetFileSystemInfos())
                {
                    // The base name is the part of the full path before the first '.', taken after
                    // its last backslash. For example, C:\dl\game.apk gives game.
                    string[] file = NextFolder.FullName.Split('.');
                    string[] param = file[0].Split('\\');
                    if (fileName.Contains(param[param.Length - 1])) continue;
                    // The online folder itself is not an app.
                    if (NextFolder.Name != "online")
                        fileName.Add(param[param.Length - 1]);
                }


                DirectoryInfo info_Source = new DirectoryInfo(installPath);

                string targetPath = downLoadPath + "online";
                List<FileInfo> files = info_Source.GetFiles().ToList();

                if (!Directory.Exists(targetPath))
                    Directory.CreateDirectory(targetPath);

                List<string> listLnk = new List<string>();
                List<string> listImage = new List<string>();

                foreach (FileInfo file in files)
                {
                    // Names shorter than five characters are skipped, because the Substring below
                    // needs a length of at least five.
                    if (file.Name.Length < 5) continue;
                    string str;
                    // A store file matches when its name without its last five characters is a
                    // downloaded base name. For example, game1.png and game1.lnk both match game.
                    if (fileName.Contains(file.Name.Substring(0, file.Name.Length - 5)))
                    {
                        str = targetPath + "\\" + file.Name;
                        // A copy left in online by an earlier pass is overwritten.
                        File.Copy(file.FullName, str, true);

                        // .lnk copies and all other copies go to separate lists for the pairing
                        // below. Both lists keep the order of GetFiles.
                        if (file.Extension == ".lnk")
                            listLnk.Add(str);
                        else
                            listImage.Add(str);
                    }
                }

                // The i-th other copy is renamed after the i-th .lnk minus its last five
                // characters. For example, "C:\dl\online\game1.lnk" gives "C:\dl\online\game".
                // A .lnk without an other copy at its index is left as it is.
                for (int i = 0; i < listLnk.Count && i < listImage.Count; i++)
                {
                    string lnkFile = listLnk[i];
                    string imageFile = listImage[i];
                    string lnkFileName = lnkFile.Substring(0, lnkFile.Length - 5);
                    PriviZo.Core.Provider.Context.Common.FileRename(imageFile, lnkFileName);
                }

            }
            catch (Exception) { }
        }



        public bool IsDownloadCenterInstall
        {
            // When true, redownload installs the selected item from its Filepath through
            // ResourceServices.InstallApp instead of raising ReDownload.
            set { isDownloadCenterInstall = value; }
        }
        private bool isDownloadCenterInstall;
        private bool isSelected;

  
        //点击检查更新
        private void btnCheckUpdata_Click(object sender, RoutedEventArgs e)
        {
            // A full list is posted only when no application has a known update. When some do,
            // nothing is posted from here.
            List<ApplicationItem> applicationItems = _appStore.GetNowVersionApp();
            if (applicationItems.Count == 0)
            {
                _appStore.CheckUpdate(false);
            }
        }

        public AppStore AppStore
        {
            get { return _appStore; }
        }

        public System.Windows.Forms.WebBrowser AppStoreWebBrowser
        {
            // Uses the same cast as AppStore's own browser property, so the store's Content must
            // be a SimpleWebBrowser.
            get { return ((SimpleWebBrowser)_appStore.Content).Browser; }
        }

        public InstalledAppList InstalledAppList
        {
            get { return _pnlInstallEdList; }
        }

        public DownLoadingList DownLoadingList
        {
            get { return _downLoadingList; }
        }

        public DownLoadList DownLoadList
        {
            get { return _downLoadList; }
        }

        /// <summary>
        /// Get-only, assigned once in the constructor to the installed list's ListView. The other
        /// two list properties work the same way.
        /// </summary>
        public System.Windows.Controls.ListView lstTest
        {
            get;
        }

        public System.Windows.Controls.ListView lstDownloading
        {
            get;
        }

        public System.Windows.Controls.ListView lstDownloaded
        {
            get;
        }

        public WPFGroupList GroupLst
        {
            get { return lst; }
        }
        
        //视图切换


        private void btnLocalApp_Click(object sender, RoutedEventArgs e)
        {
            lst.Selected = true;
        }
        #endregion

        private void btnUninstallSelectApp_Click(Object sender,RoutedEventArgs e)
        {
       
                // The button stays disabled until the worker thread ends with UpdateLocalApp,
                // whose CheckItems enables it again while any row is checked.
                Button btn = sender as Button;
                if (btn != null)
                    btn.IsEnabled = false;
                // Uninstalling runs on its own thread, so the progress panel can update while the
                // UI stays responsive.
                Thread uninstallThread = new Thread(new ThreadStart(ThreadUninstallSelectApp));
                uninstallThread.Start();
          
        }

        /// <summary>
        /// Three-state: true when every row is checked, false when none are, null when only some
        /// are. It starts as null.
        /// </summary>
        public System.Nullable<bool> CheckAll
        {
            get { return (System.Nullable<bool>)GetValue(CheckAllProperty); }
            set { SetValue(CheckAllProperty, value); }
        }

        public static readonly DependencyProperty CheckAllProperty =
            DependencyProperty.Register("CheckAll", typeof(System.Nullable<bool>), typeof(ApplicationControl), new UIPropertyMetadata(null));

        public event EventHandler OnUpdateImage;

        public WPFGroupList CategoryList
        {
            get
            {
                return lst;
            }
        }

        private void btncliose_Click()//close
        {
           WPFBaseForm.FindOwnerForm(this).Close();
        }

        private void UpdateSoftwareCategoryCallback()
        {
            UpdateSoftwateCategory();
        }

        /// <summary>
        /// Lists the phone's applications (off the UI thread), then refreshes the check state and the
        /// categories.
        /// </summary>
        private void UpdateLocalApp()
        {
            // The service is queried on the calling thread, which is a worker thread from
            // _appStore_Loaded or the uninstall thread.
            List<ApplicationItem> apps = new ApplicationService().GetApplications();
            // The rows are set first, because the category update in the second Invoke counts
            // lstTest.Items and must see the new list.
            Dispatcher.Invoke(new ThreadStart(delegate
            {
                lstTest.ItemsSource = apps;
                CheckItems();
            }));
            Dispatcher.Invoke(new ThreadStart(UpdateSoftwareCategoryCallback));
        }

        /// <summary>
        /// 软件分类: the store; downloading and downloaded; installed (the tens of APPCLASS give the
        /// group), each list with its count.
        /// </summary>
        private void UpdateSoftwateCategory()
        {
            // The groups are built only once. A kind opens a new group when its value divided by
            // 10 is greater than the current group count, and otherwise joins the last group. For
            // instance, values 10, 20, 21 and 30 would give three groups, the middle one holding
            // two kinds.
            if (lst.Groups.Count == 0)
            {
                foreach (APPCLASS kind in new APPCLASS[] { APPCLASS.AppStore, APPCLASS.DownLoading, APPCLASS.DownLoaded, APPCLASS.InstalledAppList })
                {
                    if (lst.Groups.Count < (int)kind / 10)
                        lst.Groups.Add(new WPFGroup());
                    lst.Groups[lst.Groups.Count - 1].Items.Add(new WPFGroupItem() { Tag = kind });
                }
            }
            foreach (WPFGroup group in lst.Groups)
            {
                foreach (WPFGroupItem item in group.Items)
                {
                    APPCLASS kind = (APPCLASS)item.Tag;
                    // The label's resource key is "AppView_Category_" plus the enum name.
                    // ResourceManager.GetString returns null for a missing key.
                    string text = global::Language.Resources.ResourceManager.GetString("AppView_Category_" + kind, global::Language.Resources.Culture);
                    ListView list = kind == APPCLASS.DownLoading ? lstDownloading : kind == APPCLASS.DownLoaded ? lstDownloaded : kind == APPCLASS.InstalledAppList ? lstTest : null;
                    // The store has no list and shows only its text. The lists show their row
                    // count, for example "text (5)" for five rows.
                    item.Content = list == null ? text : string.Format("{0} ({1})", text, list.Items.Count);
                }
            }
        }

        /// <summary>
        /// After a row's check box: the select-all state (all true, none false, else mixed) and the
        /// uninstall button, enabled while any row is checked.
        /// </summary>
        private void CheckItems()
        {
            int count = 0;
            foreach (ApplicationItem item in lstTest.Items)
                if (item.IsChecked)
                    count++;
            // With 3 of 5 rows checked CheckAll is null, with all 5 it is true, and with none it
            // is false. An empty list is false, because the zero count is tested first.
            CheckAll = count == 0 ? false : count == lstTest.Items.Count ? true : (bool?)null;
            SetUninstallSelectAppEnable(count > 0);
        }

        /// <summary>
        /// Select all: checks every row, or unchecks them all when all are checked.
        /// </summary>
        private void CheckBox_Click(object sender, RoutedEventArgs e)
        {
            // Null or false checks every row; true unchecks every row.
            bool check = CheckAll != true;
            foreach (ApplicationItem item in lstTest.Items)
                item.IsChecked = check;
            // Items.Refresh redraws the rows, so their check boxes show the new values.
            lstTest.Items.Refresh();
            CheckItems();
        }

        /// <summary>
        /// 删除: the selected rows, and only they, are uninstalled.
        /// </summary>
        private void DeleteApp_Click(object sender, RoutedEventArgs e)
        {
            // The selection replaces the check state, so only the selected rows stay checked.
            foreach (ApplicationItem item in lstTest.Items)
                item.IsChecked = lstTest.SelectedItems.Contains(item);
            // The real uninstall button is passed, so it is disabled while the uninstall runs.
            btnUninstallSelectApp_Click(btnUninstallSelectApp, e);
        }

        /// <summary>
        /// Uninstalls the checked applications one by one, showing the progress and raising
        /// OnAppUninstall for each, then lists the phone's applications again.
        /// </summary>
        private void ThreadUninstallSelectApp()
        {
            ApplicationService service = new ApplicationService();
            // The checked state is read from the service's application list, not from
            // lstTest.Items.
            List<ApplicationItem> items = service.GetApplications().FindAll(a => a.IsChecked);
            Dispatcher.Invoke(new ThreadStart(delegate { UnInstallProgressValue = 0; UnInstallPanelVisibility = Visibility.Visible; }));
            for (int i = 0; i < items.Count; i++)
            {
                service.UnInstall(items[i]);
                // OnAppUninstall is raised on this worker thread, so its handlers must marshal any
                // UI work themselves.
                if (OnAppUninstall != null)
                    OnAppUninstall(this, new ApplicationEventArgs(items[i]));
                // With 4 items, the progress goes 25, 50, 75 and 100. value is declared inside the
                // loop, so each Invoke shows its own step.
                double value = (i + 1) * 100.0 / items.Count;
                Dispatcher.Invoke(new ThreadStart(delegate { UnInstallProgressValue = value; }));
            }
            Dispatcher.Invoke(new ThreadStart(delegate { UnInstallPanelVisibility = Visibility.Collapsed; }));
            // Runs on this worker thread and ends by re-enabling the uninstall button through
            // CheckItems.
            UpdateLocalApp();
        }
    }
}
