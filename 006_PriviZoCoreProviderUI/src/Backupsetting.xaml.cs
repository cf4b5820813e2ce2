using System;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;

using PriviZo.Core.Provider.Backup;
using System.Windows.Markup;
using PriviZo.Core.Provider;
using PriviZo.Core.Device;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Backupsetting.xaml 的交互逻辑
    /// </summary>
    public partial class BackupSetting : UserControl,IComponentConnector
    {
        #region Fields

        private string backupFolder;
        /// <summary>
        /// Identifies the phone the backup settings belong to.
        /// </summary>
        private string phoneSerio;

        #endregion

        #region constructor

        public BackupSetting()
        {
            InitializeComponent();
            // Click handlers are attached here rather than in XAML, so each one must be attached
            // only once per instance.
            btnResetSetting.Click += new RoutedEventHandler(btnResetSetting_Click);
            btnSave.Click += new RoutedEventHandler(btnSave_Click);
            btnCancel.Click += new RoutedEventHandler(btnCancel_Click);
            linkBackup.Click += new RoutedEventHandler(linkBackup_Click);
        }
        #endregion

        #region EventHandler

        /// <summary>
        /// 恢复默认按钮
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnResetSetting_Click(object sender, RoutedEventArgs e)
        {
            // Restores the default settings.
            ResetSetting();
        }

		#endregion

    }
}
