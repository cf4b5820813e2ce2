using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using PriviZo.Core.Device.File;
using PriviZo.Core.Provider;
using PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel;
using PriviZo.Core.Base;
using System.Windows.Markup;
using Source.ServiceRun;
using Source.Provider;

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
        /// Null until a folder is chosen; after Cancel it stays null.
        /// </summary>
        string _SelectedFolderPath;
        /// <summary>
        /// 选中的文件夹的路径
        /// </summary>
        public string SelectedFolderPath { get { return _SelectedFolderPath; } }


        #endregion 属性

        /// <summary>
        /// 取消按钮
        /// </summary>
        private void btnCancel_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Closes without setting SelectedFolderPath, so callers see null.
            this.Close();
        }

        void LanguageService_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }
    }
}
