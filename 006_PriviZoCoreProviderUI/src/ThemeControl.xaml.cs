using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using EDC = EDCodec;
using EDCodec;
using PriviZo.API.Core;
using PriviZo.Core.API;
using PriviZo.API.Core.Utils.WPFHelper;
using PriviZo.Core.API.Device;
using PriviZo.Core.Provider;
using PriviZo.Core.Provider.Device;
using PriviZo.Core.Utility;
using Skin;
using WPFUILib;
using PriviZo.Core.Provider.ThemeUI;
using PriviZo.Core.API.Log;
using WebReference;
using System.Net.NetworkInformation;
using PriviZo.API.Providers.IPC;
using PriviZo.Core.API.Thrift;
using PriviZo.API.Providers.Service.WallpaperTheme;

namespace PriviZo.Core.Provider.UI
{
    public partial class ThemeControl : UserControl
    {
        #region FormElements
        public event EventHandler OnAddTheme;
        public event EventHandler OnSetTheme;
        public System.Windows.Forms.WebBrowser ThemeBrowser { get { return themeBrowser.Browser; } }
        public string RandomUrl { set { randomUrl = value; } }
        public string CurrentThemeUrl { set { currentThemeUrl = value; } }
        public string PlatForm { set { platForm = value; } }
        public string SmsSendSuccessToNoticeWeb { set { smsSendSuccessToNoticeWeb = value; } }
        public FadeInToolTip LoadImg { get { return loadImg; } }
        private string smsSendSuccessToNoticeWeb;
        #endregion

        #region MemberVariables
        private Dictionary<string, string> mRandomHistory = new Dictionary<string, string>();
        private string currentThemeUrl;
        private string currentThemeImagePath;
        private string lastTheme;
        private string randomUrl;
        private string platForm;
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

        #region LuckyThemeLoad
        private void lucklyLoader_LoadComplete(object sender, EventArgs e)
        {
            isLoadLucklyThemeCompleted = true;
        }
        private void lucklyLoader_LoadItemComplete(object sender, ImageItemEventArgs e)
        {
        }
        private void lucklyLoader_LoadingItem(object sender, LoadItemEventArgs e)
        {
        }
        #endregion

        #region CustomerThemeLoad
        private void customerLoader_LoadComplete(object sender, EventArgs e)
        {
            isLoadCustomerThemeCompleted = true;
        }
        private void customerLoader_LoadItemComplete(object sender, ImageItemEventArgs e)
        {
        }
        #endregion
        
        /// <summary>
        /// Closes the form that hosts this control. FindOwnerForm must return a form, or this
        /// throws.
        /// </summary>
        private void CloseOwnerForm()
        {
            WPFBaseForm ownerForm = WPFBaseForm.FindOwnerForm(this);
            ownerForm.Close();
        }

        /// <summary>
        /// Closes the owner form's waiting dialog. It assumes the control sits inside a
        /// WPFBaseForm.
        /// </summary>
        private void WaitFinished()
        {
            WPFBaseForm ownerForm = WPFBaseForm.FindOwnerForm(this);
            ownerForm.CloseWaitingForm();
        }
    }
}
