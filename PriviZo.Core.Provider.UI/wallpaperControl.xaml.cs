/*
 * Manages phone wallpapers in tabs: the wallpapers on the phone, wallpapers fetched one by one
 * from a random address, and a web tab whose handling is left to the owner through
 * OnChangeWallPaperWeb. backWorker reads the phone's wallpaper paths through the DeviceService,
 * and randomWorker downloads one random image into the temp folder. Both lists are then filled by
 * ImageLoader instances that set each item's Source and decide whether it fits one screen. The
 * selected item is shown in the WallpaperPreviewer as one screen or three. Initialize must run
 * before any phone action, since it sets the DeviceService, the screen info and the device-change
 * hook.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media.Imaging;
using PriviZo.Core.Framework;
using PriviZo.Core.Provider.Device;
using PriviZo.Core.Provider.UI.Wallpaper;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{ 
    public partial class WallpaperControl : UserControl,INotifyPropertyChanged
    {   
        /// <summary>
        /// Set by Initialize from FindOwnerForm and used as the owner of the edit dialog, which is
        /// centred on it.
        /// </summary>
        private WPFBaseForm _OwnerForm;
        protected WPFBaseForm OwnerForm
        {
            get
            {   
                return _OwnerForm;
            }
        }
        public string RandomUrl { set { m_RandomUrl = value; } }
        public event EventHandler OnAddLocalWallPaper;
        public event EventHandler OnChangeWallPaperWeb;        
        public event EventHandler OnActiveWp;
        public event EventHandler OnCancelWp;
        public event SelectionChangedEventHandler OnSelectIndexChange;
        public event EventHandler OnDeviceChanged;        
        public event PropertyChangedEventHandler PropertyChanged;
        public string SmsSendSuccessToNoticeWeb { set { smsSendSuccessToNoticeWeb = value; } }
        private System.Windows.Forms.WebBrowser Wb;
        public System.Windows.Forms.WebBrowser Browser { get { return Wb; } }
        public FadeInToolTip LoadImg { get { return loadImg; } }
        /// <summary>
        /// Maps a random image's final address to its temp file; repeats are dropped, and
        /// ClearHistory deletes the files.
        /// </summary>
        private Dictionary<string, string> mRandomHistory = new Dictionary<string, string>();
        IDeviceInfoService mWMDeviceInfo = null;        
        private IIPCService mIPCService = null;
        private WPFUILib.ImageLoader customerLoader;
        private WPFUILib.ImageLoader lucklyLoader;
        public bool hasSdCard = true;
        public bool HasSdcard { set { hasSdCard = value; } }
        private bool canDrag;
        /// <summary>
        /// Read by ShowPreview, where dragging between screens is allowed only when this is set and
        /// the wallpaper spans several screens.
        /// </summary>
        public bool CanDrag { get { return canDrag; } set { canDrag = value; } }
        private DeviceService _DeviceService = null;
        private ContextMenu rightMenu,luckRightMenu;
        private string m_RandomUrl;
        /// <summary>
        /// Reads the phone's wallpaper list and is started only through LoadCustomerWallpapers,
        /// which skips it while it is busy.
        /// </summary>
        public System.ComponentModel.BackgroundWorker backWorker = null;
        private bool isLoadCustomerWallpapered = false;
        private bool isLoadLucklyWallpapered = false;        
        private string smsSendSuccessToNoticeWeb;
        public BackgroundWorker randomWorker = null;
        private Boolean isCustomerWallpaperedCheck = false;

        public Visibility PnlSerachVisibility { get { return pnlSearch.Visibility; } set { pnlSearch.Visibility = value; } }
        public Visibility CustomWpTitleVisibility { get { return tabPhone.Visibility; } set { tabPhone.Visibility = value; } }
        public Visibility LuckWpTitleVisibility { get { return tabRandom.Visibility; } set { tabRandom.Visibility = value; } }

        private bool needLuckPViewerFilter = true;
        public bool NeedLuckPViewerFilter { set { needLuckPViewerFilter = value; } }
        public bool SingleWallPaper { 
            get{
                // IsChecked is a nullable bool, so comparing with true treats the unset state as
                // not single.
                return rbSingle.IsChecked == true;
            } 
        }

        /// <summary>判断选中的壁纸是否包含单图屏壁纸</summary>
        public bool IsCheckCustomer
        {
            get{
                // Returns false when nothing is selected in the phone list, so callers need no
                // separate null check.
                WallpaperItemViewModel wivm = GetSelectItem<WallpaperItemViewModel>(customerPViewer);
                if (wivm == null) return false;
                if (wivm.IsSingleWallpaper)
                    return true;
                return false;
            }
        }

        public bool IsContainSingleWallPaper { set {singleWallPaper = value; } }
        public bool singleWallPaper = false;
        /// <summary>
        /// Builds the control, turns on list selection for the phone and random wallpaper lists,
        /// then runs setup and the context menus.
        /// </summary>
        public WallpaperControl()
        {
            InitializeComponent();

            // Selection support is switched on for both list views before Init and InitContextMenu
            // run, so the context menus set up next find it already enabled.
            customerPViewer.ListView.SetValue(SelectionHelper.EnableSelectionProperty, true);
            luckPViewer.ListView.SetValue(SelectionHelper.EnableSelectionProperty, true);
            Init();
            InitContextMenu();
        }

        private void lucklyLoader_LoadingItem(object sender, LoadItemEventArgs e)
        {
            // Both lists load from the item's Path, which is either a phone wallpaper's file or a
            // random image's temp file.
            e.ImagePath = ((WallpaperItemViewModel)e.Item).Path;
        }

        /// <summary>
        /// application hands in the phone's wallpapers, its screen and the helper's messages; then the
        /// phone's wallpapers load.
        /// </summary>
        public void Initialize(IApplication application)
        {
            _DeviceService = application.GetProvider<DeviceService>();
            mWMDeviceInfo = application.GetService<IDeviceInfoService>();
            mIPCService = application.GetService<IIPCService>();
            // The handler goes through Dispatcher.Invoke so the reload and the listeners run on
            // the control's UI thread, whichever thread raises DeviceChanged.
            mIPCService.DeviceChanged += delegate
            {
                Dispatcher.Invoke(new Action(delegate
                {
                    LoadCustomerWallpapers();
                    if (OnDeviceChanged != null) OnDeviceChanged(this, EventArgs.Empty);
                }));
            };
            // Looked up once here and kept; if no WPFBaseForm is found, this stays null and the
            // edit dialog gets no owner.
            _OwnerForm = WPFBaseForm.FindOwnerForm(this);
            LoadCustomerWallpapers();
        }

        /// <summary>
        /// The loaders, the workers and the buttons that the view does not join.
        /// </summary>
        private void Init()
        {
            // The Windows Forms browser inside wpBrowser, handed out through Browser.
            Wb = wpBrowser.Browser;
            DataTemplate template = (DataTemplate)Resources["thumbTemplate"];
            customerPViewer.ListView.ItemTemplate = luckPViewer.ListView.ItemTemplate = template;
            customerLoader = new ImageLoader(customerPViewer);
            // The phone list uses the same LoadingItem handler as the random list, since both
            // kinds of item carry a file path.
            customerLoader.LoadingItem += lucklyLoader_LoadingItem;
            customerLoader.LoadItemComplete += loader_LoadItemComplete;
            customerLoader.LoadComplete += customerLoader_LoadComplete;
            lucklyLoader = new ImageLoader(luckPViewer);
            lucklyLoader.LoadingItem += lucklyLoader_LoadingItem;
            lucklyLoader.LoadItemComplete += loader_LoadItemComplete;
            lucklyLoader.LoadComplete += lucklyLoader_LoadComplete;
            backWorker = new BackgroundWorker();
            // This runs off the UI thread and only returns the path list; the completed handler
            // fills the view on the UI thread.
            backWorker.DoWork += delegate(object sender, DoWorkEventArgs e) { e.Result = _DeviceService.GetWallpapers(); };
            backWorker.RunWorkerCompleted += delegate(object sender, RunWorkerCompletedEventArgs e)
            {
                // The list is cleared before the error check, so a failed read leaves it empty.
                customerPViewer.ListView.Items.Clear();
                if (e.Error != null) { MessageBox.Show(e.Error.Message); return; }
                foreach (string wallpaper in (IList<string>)e.Result)
                    customerPViewer.ListView.Items.Add(new WallpaperItemViewModel(wallpaper));
                isLoadCustomerWallpapered = false;
                customerLoader.Load();
            };
            randomWorker = new BackgroundWorker();
            randomWorker.DoWork += randomWorker_DoWork;
            randomWorker.RunWorkerCompleted += randomWorker_RunWorkerCompleted;
            customerPViewer.ListView.SelectionChanged += delegate(object sender, SelectionChangedEventArgs e)
            {
                ShowPreview(GetSelectItem<WallpaperItemViewModel>(customerPViewer));
                // A change in the phone list is passed on through OnSelectIndexChange after the
                // preview updates; the random list only updates the preview.
                if (OnSelectIndexChange != null) OnSelectIndexChange(sender, e);
            };
            luckPViewer.ListView.SelectionChanged += delegate { ShowPreview(GetSelectItem<WallpaperItemViewModel>(luckPViewer)); };
            tabCtr.SelectionChanged += delegate(object sender, SelectionChangedEventArgs e)
            {
                // Only a real switch to the web tab raises OnChangeWallPaperWeb, because
                // SelectionChanged bubbling up from the inner lists has another OriginalSource.
                if (e.OriginalSource == tabCtr && tabCtr.SelectedItem == tabNet && OnChangeWallPaperWeb != null)
                    OnChangeWallPaperWeb(this, EventArgs.Empty);
            };
            btnAdd.Command += delegate { if (OnAddLocalWallPaper != null) OnAddLocalWallPaper(this, EventArgs.Empty); };
            btnActive.Click += delegate { Active(); };
            // A click made while a fetch is running is ignored.
            btnLuckGood.Click += delegate { if (!randomWorker.IsBusy) randomWorker.RunWorkerAsync(m_RandomUrl); };
        }

        private void LoadCustomerWallpapers()
        {
            // Does nothing before Initialize has set the DeviceService, or while a read is already
            // running.
            if (_DeviceService != null && !backWorker.IsBusy)
                backWorker.RunWorkerAsync();
        }

        /// <summary>
        /// A wallpaper wider than the phone's screen spans several screens.
        /// </summary>
        private void loader_LoadItemComplete(object sender, ImageItemEventArgs e)
        {
            WallpaperItemViewModel item = (WallpaperItemViewModel)e.Item;
            item.Source = e.Image;
            BitmapSource bitmap = e.Image as BitmapSource;
            // With no device info or a non-bitmap image, the item counts as multi-screen. A
            // 480-pixel-wide image on a 480-wide screen counts as single; a 1440-wide one does
            // not.
            item.IsSingleWallpaper = bitmap != null && mWMDeviceInfo != null && bitmap.PixelWidth <= mWMDeviceInfo.ScreenSize.Width;
        }

        /// <summary>
        /// Gets a wallpaper from the random address; one got before is not kept twice.
        /// </summary>
        private void randomWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Downloads go to a fixed folder under the temp path, each under a new GUID name with
            // a .jpg extension whatever the image type.
            string folder = Path.Combine(Path.GetTempPath(), "PriviZoWallpaper");
            Directory.CreateDirectory(folder);
            string file = Path.Combine(folder, Guid.NewGuid().ToString("N") + ".jpg");
            using (WebResponse response = WebRequest.Create((string)e.Argument).GetResponse())
            {
                using (Stream stream = response.GetResponseStream())
                using (FileStream output = File.Create(file))
                    stream.CopyTo(output);
                // The key is ResponseUri, the address after any redirect, so two fetches that land
                // on the same image are recognised as one.
                e.Result = new KeyValuePair<string, string>(response.ResponseUri.ToString(), file);
            }
        }

        private void randomWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null) { MessageBox.Show(e.Error.Message); return; }
            KeyValuePair<string, string> got = (KeyValuePair<string, string>)e.Result;
            // A known address is dropped and its newly written file deleted, so the list holds
            // each address once.
            if (mRandomHistory.ContainsKey(got.Key))
            {
                File.Delete(got.Value);
                return;
            }
            mRandomHistory.Add(got.Key, got.Value);
            // The temp file becomes the item's Path, which the loader reads through
            // lucklyLoader_LoadingItem.
            WallpaperItemViewModel item = new WallpaperItemViewModel(got.Value);
            luckPViewer.ListView.Items.Add(item);
            lucklyLoader.Load();
            // Selecting the new item runs ShowPreview, and an item whose Source is not loaded yet
            // shows no wallpaper.
            luckPViewer.ListView.SelectedItem = item;
        }

        private void ShowPreview(WallpaperItemViewModel item)
        {
            // The wallpaper is cleared first, so an empty or unloaded selection leaves the
            // previewer blank. Screens and CanDrag are set before the new Wallpaper, so
            // WallpaperChanged places it for the right screen count.
            previewer.Wallpaper = null;
            if (item == null || item.Source == null) return;
            // Only 1 and 3 are used, both odd, since the previewer throws on an even count; with 3
            // it starts on the middle screen, index 1.
            previewer.Screens = item.IsSingleWallpaper ? 1 : 3;
            previewer.CanDrag = canDrag && !item.IsSingleWallpaper;
            previewer.Wallpaper = item.Source;
        }

        private T GetSelectItem<T>(ImageListView view) where T : class
        {
            // as gives null for no selection or for another item type, and callers treat that as
            // nothing selected.
            return view.ListView.SelectedItem as T;
        }

        private List<WallpaperItemViewModel> GetSelectItems(ImageListView view)
        {
            // Cast expects every selected item to be a WallpaperItemViewModel, which is the only
            // item type these lists are given here.
            return view.ListView.SelectedItems.Cast<WallpaperItemViewModel>().ToList();
        }

        private void InitContextMenu()
        {
            rightMenu = new ContextMenu();
            AddMenuItem(rightMenu, global::Language.Resources.Wallpaper_Active, Active);
            AddMenuItem(rightMenu, global::Language.Resources.ToolBar_Export, Export);
            AddMenuItem(rightMenu, global::Language.Resources.ToolBar_Edit, EditSelectWallPaper);
            AddMenuItem(rightMenu, global::Language.Resources.ToolBar_Delete, Del);
            customerPViewer.ListView.ContextMenu = rightMenu;
            luckRightMenu = new ContextMenu();
            AddMenuItem(luckRightMenu, global::Language.Resources.Wallpaper_DownToPhone, DownToPhone);
            AddMenuItem(luckRightMenu, global::Language.Resources.Wallpaper_ClearHistory, ClearHistory);
            luckPViewer.ListView.ContextMenu = luckRightMenu;
        }

        /// <summary>
        /// Internal and static so ThemeControl builds its menus with it too; the action runs on
        /// each click of the item.
        /// </summary>
        internal static void AddMenuItem(ContextMenu menu, string header, Action action)
        {
            MenuItem item = new MenuItem { Header = header };
            item.Click += delegate { action(); };
            menu.Items.Add(item);
        }

        /// <summary>
        /// The selected phone wallpaper becomes the phone's wallpaper.
        /// </summary>
        private void Active()
        {
            WallpaperItemViewModel item = GetSelectItem<WallpaperItemViewModel>(customerPViewer);
            if (item == null) return;
            // The phone is given the file path of the selected item.
            _DeviceService.SetWallpaper(item.Path);
            if (OnActiveWp != null) OnActiveWp(this, EventArgs.Empty);
        }

        private void Del()
        {
            List<WallpaperItemViewModel> items = GetSelectItems(customerPViewer);
            // Several wallpapers can be deleted at once. Nothing happens without a selection and a
            // Yes, and afterwards the list is read again from the phone.
            if (items.Count == 0 || MessageBox.Show(global::Language.Resources.Wallpaper_DeleteConfirm, string.Empty, MessageBoxButton.YesNo) != MessageBoxResult.Yes) return;
            foreach (WallpaperItemViewModel item in items)
                _DeviceService.DeleteWallpaper(item.Path);
            LoadCustomerWallpapers();
        }

        private void Export()
        {
            List<WallpaperItemViewModel> items = GetSelectItems(customerPViewer);
            if (items.Count == 0) return;
            System.Windows.Forms.FolderBrowserDialog dialog = new System.Windows.Forms.FolderBrowserDialog();
            if (dialog.ShowDialog() != System.Windows.Forms.DialogResult.OK) return;
            foreach (WallpaperItemViewModel item in items)
                File.Copy(item.Path, Path.Combine(dialog.SelectedPath, Path.GetFileName(item.Path)), true);
        }

        /// <summary>
        /// Cuts a new wallpaper out of the selected one (the phone's screen size is offered) and adds
        /// it to the phone.
        /// </summary>
        private void EditSelectWallPaper()
        {
            WallpaperItemViewModel item = GetSelectItem<WallpaperItemViewModel>(customerPViewer);
            if (item == null) return;
            ImageEditControl editor = new ImageEditControl { ImagePath = item.Path };
            // The editor sits in its own modal 640 by 560 form, centred on the owner form.
            WPFBaseForm form = new WPFBaseForm { Content = editor, Width = 640, Height = 560, Owner = OwnerForm, WindowStartupLocation = WindowStartupLocation.CenterOwner };
            editor.EditComplete += delegate(object sender, EditCompleteEventArgs e)
            {
                // The form closes whether or not the edit was completed, but only a completed edit
                // is saved.
                form.Close();
                if (!e.IsCompleted) return;
                System.Drawing.Image image = editor.ResultImage;
                // A single-screen wallpaper is resized to the phone's screen size. A multi-screen
                // one keeps the editor's size, as does any wallpaper when the screen size is
                // unknown or empty.
                if (mWMDeviceInfo != null && !mWMDeviceInfo.ScreenSize.IsEmpty && item.IsSingleWallpaper)
                    image = new System.Drawing.Bitmap(image, mWMDeviceInfo.ScreenSize);
                // The temp file is named after the item with an _edit.jpg ending, so editing the
                // same wallpaper again overwrites it.
                string file = Path.Combine(Path.GetTempPath(), item.Name + "_edit.jpg");
                image.Save(file, System.Drawing.Imaging.ImageFormat.Jpeg);
                _DeviceService.AddWallpaper(file);
                LoadCustomerWallpapers();
            };
            // ShowDialog blocks until the form closes, so the EditComplete handler above runs
            // while this call is still waiting.
            form.ShowDialog();
        }

        /// <summary>
        /// Leaves the wallpaper tried in the preview: the selected phone wallpaper shows again.
        /// </summary>
        private void Edit()
        {
            ShowPreview(GetSelectItem<WallpaperItemViewModel>(customerPViewer));
            if (OnCancelWp != null) OnCancelWp(this, EventArgs.Empty);
        }

        private void DownToPhone()
        {
            List<WallpaperItemViewModel> items = GetSelectItems(luckPViewer);
            // Does nothing without a selection or before Initialize has set the DeviceService;
            // each selected random image is added by its temp path.
            if (items.Count == 0 || _DeviceService == null) return;
            foreach (WallpaperItemViewModel item in items)
                _DeviceService.AddWallpaper(item.Path);
            // The phone list is read again so the added wallpapers appear in it.
            LoadCustomerWallpapers();
        }

        /// <summary>
        /// Forgets the random wallpapers got so far and deletes their files.
        /// </summary>
        private void ClearHistory()
        {
            // Deleting the temp files and emptying the history means a later fetch of a known
            // address is kept again.
            luckPViewer.ListView.Items.Clear();
            foreach (string file in mRandomHistory.Values)
                File.Delete(file);
            mRandomHistory.Clear();
            // The previewer is cleared as well, since it may be showing one of the deleted images.
            previewer.Wallpaper = null;
        }

        /// <summary>
        /// Records that the random wallpaper list has finished loading, so it is not loaded again.
        /// </summary>
        private void lucklyLoader_LoadComplete(object sender, EventArgs e)
        {
            isLoadLucklyWallpapered = true;
        }

        /// <summary>
        /// Records that the phone wallpaper list has finished loading, so it is not loaded again.
        /// </summary>
        private void customerLoader_LoadComplete(object sender, EventArgs e)
        {
            isLoadCustomerWallpapered = true;
        }

        /// <summary>
        /// These click handlers forward to the same actions that the context menu items run.
        /// </summary>
        private void btnPhoneDel_Click(object sender, RoutedEventArgs e)
        {
            Del();
        }

        private void btnPhoneEdit_Click(object sender, RoutedEventArgs e)
        {
            EditSelectWallPaper();
        }

        private void btnPhoneExport_Click(object sender, RoutedEventArgs e)
        {
            Export();
        }

        /// <summary>
        /// The Cancel button calls Edit rather than a separate cancel routine.
        /// </summary>
        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            Edit();
        }

        private void btnClearHistory_Click(object sender, RoutedEventArgs e)
        {
            ClearHistory();
        }

        /// <summary>
        /// Same as the random list's context menu item: it acts on every selected random image.
        /// </summary>
        private void btnDownToPhone_Click(object sender, RoutedEventArgs e)
        {
            DownToPhone();
        }
    }
}
