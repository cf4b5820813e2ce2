/*
 * Lets the user pick a folder on the phone. The constructor sets a RootViewModel for rootPath as
 * the data context, so the tree starts at that one folder and loads deeper levels through the
 * IDeviceFileProvider. OK stores the selected node's FolderPath and closes; Cancel just closes.
 * Neither sets DialogResult, so a caller tells a choice from a cancel by whether
 * SelectedFolderPath is null.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using PriviZo.Core.Device.File;
using PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel;
using System.Windows.Markup;
using PriviZo.Core.Framework.Service;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// DeviceFolderBrowserDialog.xaml 的交互逻辑
    /// </summary> 
    public partial class DeviceFolderBrowserDialog : WPFUILib.WPFBaseForm, IComponentConnector
    {
        #region 属性

        string _RootPath;
        string _RootName;

        /// <summary>
        /// Stays null unless OK is pressed while a folder is selected.
        /// </summary>
        string _SelectedFolderPath;
        /// <summary>
        /// 选中的文件夹的路径
        /// </summary>
        public string SelectedFolderPath { get { return _SelectedFolderPath; } }


        #endregion 属性

        private LanguageService mLanguageService;

        /// <summary>
        /// Shows the phone's folders under rootPath (named rootName) for the user to choose one.
        /// </summary>
        public DeviceFolderBrowserDialog(IDeviceFileProvider provider, LanguageService languageService, string rootPath, string rootName)
        {
            InitializeComponent();
            _RootPath = rootPath;
            _RootName = rootName;
            // The provider is passed down into the view model; the dialog itself makes no provider
            // call.
            DataContext = new RootViewModel(_RootPath, _RootName, provider);
            mLanguageService = languageService;
            mLanguageService.LanguageChanged += LanguageService_LanguageChanged;
            ChangeLanguage();
        }

        private void ChangeLanguage()
        {
            global::Language.Resources.Culture = mLanguageService.Culture;
            Title = global::Language.Resources.DeviceFolderBrowserDialog_Title;
            btnOK.Content = global::Language.Resources.Common_OK;
            btnCancel.Content = global::Language.Resources.Common_Cancel;
        }

        /// <summary>
        /// 确定按钮: keeps the chosen folder's path and closes.
        /// </summary>
        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            FolderItemViewModel folder = tvwFolders.SelectedItem as FolderItemViewModel;
            // With nothing selected, OK does nothing and the dialog stays open.
            if (folder == null) return;
            _SelectedFolderPath = folder.FolderPath;
            // Close without DialogResult makes ShowDialog return false for OK as well, so
            // SelectedFolderPath is the only sign of a choice.
            this.Close();
        }

        /// <summary>
        /// 取消按钮
        /// </summary>
        private void btnCancel_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            this.Close();
        }

        void LanguageService_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }
    }
}
