using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using PriviZo.Core.Provider;
using PriviZo.API.Core;
using PriviZo.Core.API;
using PriviZo.Core.API.Device;
using PriviZo.Core.Provider.Device;
using PriviZo.Core.Provider.UI.Wallpaper;
using EDC = EDCodec;
using EDCodec;
using WPFUILib;
using System.Drawing.Imaging;
using System.Web;
using PriviZo.API.Providers.IPC;
using PriviZo.WebImage;
using System.Windows.Shell;
using PriviZo.API.Core.Utils.WPFHelper;
using Skin;
using Microsoft.Win32;
using System.Windows.Resources;

namespace PriviZo.Core.Provider.UI
{ 
    public partial class WallpaperControl : UserControl,INotifyPropertyChanged
    {   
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
        private Dictionary<string, string> mRandomHistory = new Dictionary<string, string>();
        IDeviceInfoService mWMDeviceInfo = null;        
        private IIPCService mIPCService = null;
        private WPFUILib.ImageLoader customerLoader;
        private WPFUILib.ImageLoader lucklyLoader;
        public bool hasSdCard = true;
        public bool HasSdcard { set { hasSdCard = value; } }
        private bool canDrag;
        public bool CanDrag { get { return canDrag; } set { canDrag = value; } }
        private DeviceService _DeviceService = null;
        private ContextMenu rightMenu,luckRightMenu;
        private string m_RandomUrl;
        public System.ComponentModel.BackgroundWorker backWorker = null;
        private bool isLoadCustomerWallpapered = false;
        private bool isLoadLucklyWallpapered = false;        
        private string smsSendSuccessToNoticeWeb;
        public BackgroundWorker randomWorker = null;
        private Boolean isCustomerWallpaperedCheck = false;

        public Visibility PnlSerachVisibility { get; set; }
        public Visibility CustomWpTitleVisibility { get; set; }
        public Visibility LuckWpTitleVisibility { get; set; }                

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

        private void btnDownToPhone_Click(object sender, RoutedEventArgs e)
        {
            DownToPhone();
        }
    }
}
