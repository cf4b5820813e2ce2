/*
 * Manages phone themes in three tabs: the themes on the phone, themes fetched one at a time from a
 * random address, and a web page from which theme packs can be opened. Three background workers do
 * the slow work: mLoadWorker reads the phone's theme previews through the DeviceService,
 * mViewWorker downloads a random pack and extracts its preview, and mBackgroundWorker downloads a
 * pack and installs it on the phone before the phone list is reloaded. Initialize must run before
 * any phone action, since it alone sets mDeviceService. mRandomHistory links each random pack's
 * address to its extracted preview file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using PriviZo.Core.Framework;
using PriviZo.Core.Provider.Device;
using WPFUILib;
using System.Net.NetworkInformation;

namespace PriviZo.Core.Provider.UI
{
    public partial class ThemeControl : UserControl
    {
        #region FormElements
        public event EventHandler OnAddTheme;
        public event EventHandler OnSetTheme;
        /// <summary>
        /// The Windows Forms browser hosted inside themeBrowser, exposed so the owner can drive the
        /// web tab.
        /// </summary>
        public System.Windows.Forms.WebBrowser ThemeBrowser { get { return themeBrowser.Browser; } }
        public string RandomUrl { set { randomUrl = value; } }
        public string CurrentThemeUrl { set { currentThemeUrl = value; } }
        public string PlatForm { set { platForm = value; } }
        public string SmsSendSuccessToNoticeWeb { set { smsSendSuccessToNoticeWeb = value; } }
        public FadeInToolTip LoadImg { get { return loadImg; } }
        private string smsSendSuccessToNoticeWeb;
        #endregion

        #region MemberVariables
        /// <summary>
        /// Maps a random pack's final address to the temp preview extracted from it; it keeps
        /// repeats out of the random list and gives the loader the preview path.
        /// </summary>
        private Dictionary<string, string> mRandomHistory = new Dictionary<string, string>();
        private string currentThemeUrl;
        private string currentThemeImagePath;
        /// <summary>
        /// Name of the theme last activated here; on each reload the phone list marks the item with
        /// that name as active.
        /// </summary>
        private string lastTheme;
        private string randomUrl;
        private string platForm;
        /// <summary>
        /// Each worker is started only when it is not busy, so a request made while one is running
        /// is dropped, not queued.
        /// </summary>
        private BackgroundWorker mBackgroundWorker = null;
        private BackgroundWorker mLoadWorker = null;
        private BackgroundWorker mViewWorker= null;
        private ImageLoader customerLoader;
        private ImageLoader lucklyLoader;
        private bool isLoadCustomerThemeCompleted;
        private bool isLoadLucklyThemeCompleted;
        private bool isLoadFirst = true;
        private ContextMenu rightMenu,luckyRightMenu;
        #endregion
        
        /// <summary>
        /// The isShowMessage flag is not used; the URL goes straight to LoadZipPack.
        /// </summary>
        public void LoadThemeFromWebToPhone(string url, bool isShowMessage)
        {
            LoadZipPack(url);
        }  

        private DeviceService mDeviceService;

        public ThemeControl()
        {
            InitializeComponent();
            // Both lists share the thumbTemplate resource, which exists only after
            // InitializeComponent has loaded the XAML.
            customerPViewer.ListView.ItemTemplate = lucklyPViewer.ListView.ItemTemplate = (DataTemplate)Resources["thumbTemplate"];
            customerLoader = new ImageLoader(customerPViewer);
            // The phone list shares the random list's LoadingItem handler; a phone theme's Tag is
            // a preview path that is not a key in mRandomHistory, so it passes through unchanged.
            customerLoader.LoadingItem += lucklyLoader_LoadingItem;
            customerLoader.LoadItemComplete += customerLoader_LoadItemComplete;
            customerLoader.LoadComplete += customerLoader_LoadComplete;
            lucklyLoader = new ImageLoader(lucklyPViewer);
            lucklyLoader.LoadingItem += lucklyLoader_LoadingItem;
            lucklyLoader.LoadItemComplete += lucklyLoader_LoadItemComplete;
            lucklyLoader.LoadComplete += lucklyLoader_LoadComplete;
            mLoadWorker = new BackgroundWorker();
            // This runs off the UI thread and only returns the preview list;
            // mLoadWorker_RunWorkerCompleted fills the view back on the UI thread.
            mLoadWorker.DoWork += delegate(object sender, DoWorkEventArgs e) { e.Result = mDeviceService.GetThemes(); };
            mLoadWorker.RunWorkerCompleted += mLoadWorker_RunWorkerCompleted;
            mViewWorker = new BackgroundWorker();
            mViewWorker.DoWork += mViewWorker_DoWork;
            mViewWorker.RunWorkerCompleted += mViewWorker_RunWorkerCompleted;
            mBackgroundWorker = new BackgroundWorker();
            mBackgroundWorker.DoWork += mBackgroundWorker_DoWork;
            mBackgroundWorker.RunWorkerCompleted += mBackgroundWorker_RunWorkerCompleted;
            customerPViewer.ListView.SelectionChanged += delegate { ShowPreview(customerPViewer); };
            lucklyPViewer.ListView.SelectionChanged += delegate { ShowPreview(lucklyPViewer); };
            tabCtr.SelectionChanged += delegate(object sender, SelectionChangedEventArgs e)
            {
                // OriginalSource is checked because SelectionChanged also bubbles up from the
                // lists inside the tabs; only a real switch to the web tab reloads the page.
                if (e.OriginalSource == tabCtr && tabCtr.SelectedItem == tabNet && !string.IsNullOrEmpty(currentThemeUrl))
                    themeBrowser.Browser.Navigate(currentThemeUrl);
            };
            // A theme pack opened in the page goes to the phone.
            themeBrowser.Browser.Navigating += delegate(object sender, System.Windows.Forms.WebBrowserNavigatingEventArgs e)
            {
                // Any navigation whose path ends in .zip, in any letter case, is cancelled in the
                // browser and sent to the install path; other pages load normally.
                if (!e.Url.AbsolutePath.EndsWith(".zip", StringComparison.OrdinalIgnoreCase)) return;
                e.Cancel = true;
                LoadThemeFromWebToPhone(e.Url.ToString(), true);
            };
            btnAdd.Command += delegate { if (OnAddTheme != null) OnAddTheme(this, EventArgs.Empty); };
            btnActive.Click += delegate { SetTheme(); };
            btnCancel.Click += delegate { CloseOwnerForm(); };
            // Each click fetches one more random pack from randomUrl.
            btnLuckGood.Click += delegate { if (!mViewWorker.IsBusy) mViewWorker.RunWorkerAsync(randomUrl); };
            btnPhoneExport.Click += delegate { Export(); };
            btnPhoneDel.Click += delegate { Delete(); };
            btnDownToPhone.Click += delegate { DownToPhone(); };
            btnClearHistory.Click += delegate { ClearHistory(); };
            rightMenu = new ContextMenu();
            // The helper is WallpaperControl's, so both controls build their context menus the
            // same way.
            WallpaperControl.AddMenuItem(rightMenu, global::Language.Resources.Theme_Active, SetTheme);
            WallpaperControl.AddMenuItem(rightMenu, global::Language.Resources.ToolBar_Export, Export);
            WallpaperControl.AddMenuItem(rightMenu, global::Language.Resources.ToolBar_Delete, Delete);
            customerPViewer.ListView.ContextMenu = rightMenu;
            luckyRightMenu = new ContextMenu();
            WallpaperControl.AddMenuItem(luckyRightMenu, global::Language.Resources.Wallpaper_DownToPhone, DownToPhone);
            WallpaperControl.AddMenuItem(luckyRightMenu, global::Language.Resources.Wallpaper_ClearHistory, ClearHistory);
            lucklyPViewer.ListView.ContextMenu = luckyRightMenu;
        }

        /// <summary>
        /// application hands in the phone's themes; then they load.
        /// </summary>
        public void Initialize(IApplication application)
        {
            mDeviceService = application.GetProvider<DeviceService>();
            LoadCustomerThemes();
        }

        private void LoadCustomerThemes()
        {
            // Without a DeviceService there is nothing to read, so a call before Initialize does
            // nothing.
            if (mDeviceService != null && !mLoadWorker.IsBusy)
                mLoadWorker.RunWorkerAsync();
        }

        private void mLoadWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // The list is cleared before the error check, so a failed read leaves it empty.
            customerPViewer.ListView.Items.Clear();
            if (e.Error != null) { MessageBox.Show(e.Error.Message); return; }
            // Each result is a preview path. Its file name without extension serves as the theme
            // name for SetTheme, Export and Delete, and the full path stays in Tag for the loader.
            foreach (string preview in (IList<string>)e.Result)
                customerPViewer.ListView.Items.Add(new ThemeInfo { Name = Path.GetFileNameWithoutExtension(preview), Tag = preview, IsActive = lastTheme == Path.GetFileNameWithoutExtension(preview) });
            isLoadCustomerThemeCompleted = false;
            customerLoader.Load();
        }

        /// <summary>
        /// Gets a theme pack from the random address and keeps its address with its preview (the
        /// pack's first picture); one got before is not kept twice.
        /// </summary>
        private void mViewWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Previews go to a fixed folder under the temp path, each under a new GUID name, so
            // downloads never overwrite one another.
            string folder = Path.Combine(Path.GetTempPath(), "PriviZoTheme");
            Directory.CreateDirectory(folder);
            string preview = Path.Combine(folder, Guid.NewGuid().ToString("N") + ".img");
            using (WebResponse response = WebRequest.Create((string)e.Argument).GetResponse())
            using (MemoryStream zip = new MemoryStream())
            {
                // The pack is buffered whole in memory and then opened from there as a zip
                // archive.
                response.GetResponseStream().CopyTo(zip);
                using (ZipArchive archive = new ZipArchive(zip))
                {
                    // The first entry with a png, jpg, jpeg or bmp extension, compared in lower
                    // case, becomes the preview. A pack with none makes First throw, and the error
                    // reaches the completed handler as e.Error.
                    ZipArchiveEntry picture = archive.Entries.First(entry => new[] { ".png", ".jpg", ".jpeg", ".bmp" }.Contains(Path.GetExtension(entry.Name).ToLowerInvariant()));
                    picture.ExtractToFile(preview);
                }
                // ResponseUri is the address after any redirect, so each pack is keyed by where it
                // came from rather than by randomUrl, which can be the same for every fetch.
                string url = response.ResponseUri.ToString();
                e.Result = new KeyValuePair<string, string>(url, preview);
            }
        }

        private void mViewWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null) { MessageBox.Show(e.Error.Message); return; }
            KeyValuePair<string, string> got = (KeyValuePair<string, string>)e.Result;
            // A pack whose address is already in the history is dropped and its new preview file
            // deleted, so the list holds each address once.
            if (mRandomHistory.ContainsKey(got.Key))
            {
                File.Delete(got.Value);
                return;
            }
            mRandomHistory.Add(got.Key, got.Value);
            // The theme is named after the file name of its address without extension, and Tag
            // keeps the address so DownToPhone can download the pack again.
            ThemeInfo theme = new ThemeInfo { Name = Path.GetFileNameWithoutExtension(new Uri(got.Key).AbsolutePath), Tag = got.Key };
            lucklyPViewer.ListView.Items.Add(theme);
            luckyInfo.Text = theme.Name;
            // The history entry is added before Load because the LoadingItem handler finds this
            // item's preview through mRandomHistory.
            lucklyLoader.Load();
            lucklyPViewer.ListView.SelectedItem = theme;
        }

        private void ShowPreview(ImageListView view)
        {
            ThemeInfo theme = view.ListView.SelectedItem as ThemeInfo;
            // A theme's Source stays null until the loader has finished that item, so the preview
            // can be blank just after a reload.
            imgPreview.Source = theme == null ? null : theme.Source;
        }

        /// <summary>
        /// Downloads the theme pack at the address and installs it on the phone.
        /// </summary>
        private void LoadZipPack(string url)
        {
            // Only one install runs at a time; a request made while one is under way is ignored
            // without any notice.
            if (mBackgroundWorker.IsBusy) return;
            WPFBaseForm ownerForm = WPFBaseForm.FindOwnerForm(this);
            // The waiting dialog shows only when the control sits in a WPFBaseForm, and the
            // completed handler checks the same thing before closing it.
            if (ownerForm != null)
                ownerForm.ShowWaitingForm(global::Language.Resources.Theme_Loading);
            mBackgroundWorker.RunWorkerAsync(url);
        }

        private void mBackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Each download gets its own GUID-named zip in the temp folder.
            string zip = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".zip");
            using (WebClient client = new WebClient())
                client.DownloadFile((string)e.Argument, zip);
            // The finally removes the temp zip whether the install succeeds or throws. A failed
            // download throws before the try, and its error goes to the completed handler.
            try
            {
                mDeviceService.InstallTheme(zip);
            }
            finally
            {
                File.Delete(zip);
            }
        }

        private void mBackgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (WPFBaseForm.FindOwnerForm(this) != null)
                WaitFinished();
            // The phone list is read again only after a successful install.
            if (e.Error != null)
                MessageBox.Show(e.Error.Message);
            else
                LoadCustomerThemes();
        }

        private ThemeInfo SelectedTheme
        {
            get { return customerPViewer.ListView.SelectedItem as ThemeInfo; }
        }

        private void SetTheme()
        {
            ThemeInfo theme = SelectedTheme;
            // With no phone theme selected, both the button and the menu item do nothing.
            if (theme == null) return;
            mDeviceService.SetTheme(theme.Name);
            lastTheme = theme.Name;
            // Only the chosen theme is marked active, and every other item in the list is cleared.
            foreach (ThemeInfo item in customerPViewer.ListView.Items)
                item.IsActive = item == theme;
            if (OnSetTheme != null) OnSetTheme(this, EventArgs.Empty);
        }

        private void Export()
        {
            ThemeInfo theme = SelectedTheme;
            if (theme == null) return;
            // The suggested file name is the theme name plus .zip.
            Microsoft.Win32.SaveFileDialog dialog = new Microsoft.Win32.SaveFileDialog { FileName = theme.Name + ".zip", Filter = "Zip|*.zip" };
            if (dialog.ShowDialog() == true)
                mDeviceService.ExportTheme(theme.Name, dialog.FileName);
        }

        private void Delete()
        {
            ThemeInfo theme = SelectedTheme;
            // Deletion needs both a selection and a Yes in the confirm box, after which the list
            // is read again from the phone.
            if (theme == null || MessageBox.Show(global::Language.Resources.Theme_DeleteConfirm, string.Empty, MessageBoxButton.YesNo) != MessageBoxResult.Yes) return;
            mDeviceService.DeleteTheme(theme.Name);
            LoadCustomerThemes();
        }

        /// <summary>
        /// The selected random theme goes to the phone from its address.
        /// </summary>
        private void DownToPhone()
        {
            ThemeInfo theme = lucklyPViewer.ListView.SelectedItem as ThemeInfo;
            if (theme != null)
                LoadZipPack((string)theme.Tag);
        }

        private void ClearHistory()
        {
            lucklyPViewer.ListView.Items.Clear();
            // Deleting the preview files and emptying the history means a later fetch of a known
            // address is kept again.
            foreach (string preview in mRandomHistory.Values)
                File.Delete(preview);
            mRandomHistory.Clear();
            luckyInfo.Text = string.Empty;
            imgPreview.Source = null;
        }

        #region LuckyThemeLoad
        private void lucklyLoader_LoadComplete(object sender, EventArgs e)
        {
            isLoadLucklyThemeCompleted = true;
        }
        /// <summary>
        /// Storing the image raises PropertyChanged for Source, so the bound thumbnail updates.
        /// </summary>
        private void lucklyLoader_LoadItemComplete(object sender, ImageItemEventArgs e)
        {
            ((ThemeInfo)e.Item).Source = e.Image;
        }
        /// <summary>
        /// A phone theme's Tag is its preview; a random theme's Tag is its address, whose preview
        /// the history keeps.
        /// </summary>
        private void lucklyLoader_LoadingItem(object sender, LoadItemEventArgs e)
        {
            string tag = (string)((ThemeInfo)e.Item).Tag;
            // The indexer runs only after ContainsKey has found the tag, so a missing key never
            // reaches it.
            e.ImagePath = mRandomHistory.ContainsKey(tag) ? mRandomHistory[tag] : tag;
        }
        #endregion

        #region CustomerThemeLoad
        private void customerLoader_LoadComplete(object sender, EventArgs e)
        {
            isLoadCustomerThemeCompleted = true;
        }
        /// <summary>
        /// As in the random list, the loaded image goes into the ThemeInfo, whose Source change
        /// notifies the bound thumbnail.
        /// </summary>
        private void customerLoader_LoadItemComplete(object sender, ImageItemEventArgs e)
        {
            ((ThemeInfo)e.Item).Source = e.Image;
        }
        #endregion
        
        /// <summary>
        /// Closes the form that hosts this control. FindOwnerForm must return a form, or this
        /// throws.
        /// </summary>
        private void CloseOwnerForm()
        {
            WPFBaseForm.FindOwnerForm(this).Close();
        }

        /// <summary>
        /// Closes the owner form's waiting dialog. It assumes the control sits inside a
        /// WPFBaseForm.
        /// </summary>
        private void WaitFinished()
        {
            WPFBaseForm.FindOwnerForm(this).CloseWaitingForm();
        }
    }
}
