using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 备份提醒窗口
    /// </summary>
    public partial class BackupNotifyForm : WPFBaseForm
    {
        public BackupNotifyForm()
        {
            InitializeComponent();
            // The handlers are attached after InitializeComponent, because the buttons exist only
            // once it has run.
            btnBackup.Click+=new RoutedEventHandler(btnBackup_Click);
            btnSkip.Click+=new RoutedEventHandler(btnSkip_Click);
        }

        /// <summary>
        /// The dialog's result tells the caller whether to back up now.
        /// </summary>
        private void btnBackup_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
        }

        private void btnSkip_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false;
        }
    }
}
