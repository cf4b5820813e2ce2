using System.Windows.Controls;
using System.Windows;
using WPFUILib;
using System.ComponentModel;

namespace MobileDeviceHelper
{
    public partial class frmSetting : WPFBaseForm
    {
        /// <summary>
        /// Reads settings from config, so config must be assigned before InitSetting runs.
        /// </summary>
        public frmSetting(ConfigManager config)
        {
            mBolAllowClose = false;
            // None means no page is selected yet, until the tree selection sets a type.
            _setType = SettingType.None;
            this.InitializeComponent();

            // Selecting the first item fires the selection handler before _config is assigned, so
            // that handler must not need the config yet.
            this.tvwGroupList.Groups[0].Items[0].IsSelected = true;
            _config = config;

            InitSetting();
        }

        private void chkBackupAlert_Checked(object sender, RoutedEventArgs e)
        {
            // The start time can only be edited while the backup alert is checked.
            txtStartTime.IsEnabled = true;
        }

        private void chkBackupAlert_Unchecked(object sender, RoutedEventArgs e)
        {
            txtStartTime.IsEnabled = false;
        }

        private void frmSetting_Closing(object sender, CancelEventArgs e)
        {
            this.OnFormClosing(e);
        }
    }
}
