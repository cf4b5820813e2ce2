/*
 * A panel of four buttons that each raise one event: local backup, restore to phone, network
 * backup and network restore. The panel does no backup or restore work itself; subscribers do it.
 * The close handler shuts the form that owns this control.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// BackupAndRestore.xaml 的交互逻辑
    /// </summary>
    public partial class BackupAndRestore : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// The close button is wired in the XAML, the four action buttons here.
        /// </summary>
        public BackupAndRestore()
        {
            InitializeComponent();
            this.btnBackupToLocal.Click += new RoutedEventHandler(btnBackupToLocal_Click);
            this.btnRestoreToPhone.Click += new RoutedEventHandler(btnRestoreToPhone_Click);
            this.btnBackupToNet.Click += new RoutedEventHandler(btnBackupToNet_Click);
            this.btnRestoreFromNetToPhone.Click += new RoutedEventHandler(btnRestoreFromNetToPhone_Click);
        }

        public event EventHandler OnBackup;
        public event EventHandler OnRestore;
        public event EventHandler OnNetBackup;
        public event EventHandler OnNetRestore;

        private void btnBackupToLocal_Click(object sender, RoutedEventArgs e)
        {
            // The event carries EventArgs.Empty, so subscribers learn only which button was
            // clicked. With no subscriber, the click does nothing.
            if (OnBackup != null) OnBackup(this, EventArgs.Empty);
        }

        private void btnRestoreToPhone_Click(object sender, RoutedEventArgs e)
        {
            if (OnRestore != null) OnRestore(this, EventArgs.Empty);
        }

        private void btnBackupToNet_Click(object sender, RoutedEventArgs e)
        {
            if (OnNetBackup != null) OnNetBackup(this, EventArgs.Empty);
        }

        private void btnRestoreFromNetToPhone_Click(object sender, RoutedEventArgs e)
        {
            if (OnNetRestore != null) OnNetRestore(this, EventArgs.Empty);
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            // Closes the whole owning form, not just this control.
            WPFBaseForm.FindOwnerForm(this).Close();
        }
    }
}
