/*
 * Lets the user view and change the backup folder of one phone. The two-argument constructor reads
 * that phone's folder from the IBackupProvider and puts it in the text box. Browsing, resetting
 * and typing only change the box; nothing reaches the provider until Save writes the box's text
 * back under the same phone id. Cancel puts back backupFolder, the value last loaded or saved. The
 * parameterless constructor leaves mProvider null, so Save and Reset work only after the
 * two-argument constructor has run.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;

using PriviZo.Core.Provider.Backup;
using System.Windows.Markup;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Backupsetting.xaml 的交互逻辑
    /// </summary>
    public partial class BackupSetting : UserControl,IComponentConnector
    {
        #region Fields

        /// <summary>
        /// The last value read from or written to the provider; Cancel returns the box to it.
        /// </summary>
        private string backupFolder;
        private string phoneSerio;

        #endregion

        #region constructor

        public BackupSetting()
        {
            InitializeComponent();
            // The handlers are attached after InitializeComponent, because the named controls
            // exist only once it has run.
            btnResetSetting.Click += new RoutedEventHandler(btnResetSetting_Click);
            btnSave.Click += new RoutedEventHandler(btnSave_Click);
            btnCancel.Click += new RoutedEventHandler(btnCancel_Click);
            linkBackup.Click += new RoutedEventHandler(linkBackup_Click);
        }
        /// <summary>
        /// The settings of the phone phoneSerio, kept by the backup provider.
        /// </summary>
        public BackupSetting(IBackupProvider provider, string phoneSerio)
            : this()
        {
            mProvider = provider;
            this.phoneSerio = phoneSerio;
            // The folder is read once, here; later changes made outside this control are not
            // picked up.
            backupFolder = mProvider.GetBackupFolder(phoneSerio);
            txtBackupFolder.Text = backupFolder;
        }

        private IBackupProvider mProvider;

        #endregion

        #region EventHandler

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // backupFolder is updated before the provider call, so a later Cancel returns to this
            // saved value instead of the one loaded at start.
            backupFolder = txtBackupFolder.Text;
            mProvider.SetBackupFolder(phoneSerio, backupFolder);
        }

        /// <summary>
        /// Drops the unsaved change.
        /// </summary>
        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            txtBackupFolder.Text = backupFolder;
        }

        /// <summary>
        /// Chooses the backup folder.
        /// </summary>
        private void linkBackup_Click(object sender, RoutedEventArgs e)
        {
            using (System.Windows.Forms.FolderBrowserDialog dialog = new System.Windows.Forms.FolderBrowserDialog())
            {
                // The dialog opens at the folder now in the box; when the user cancels it, the box
                // keeps its text.
                dialog.SelectedPath = txtBackupFolder.Text;
                if (dialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    txtBackupFolder.Text = dialog.SelectedPath;
            }
        }

        /// <summary>
        /// The default folder comes back into the box; Save keeps it.
        /// </summary>
        private void ResetSetting()
        {
            // The default comes from the provider as a single value that does not depend on
            // phoneSerio.
            txtBackupFolder.Text = mProvider.DefaultBackupFolder;
        }

        /// <summary>
        /// 恢复默认按钮
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnResetSetting_Click(object sender, RoutedEventArgs e)
        {
            ResetSetting();
        }

		#endregion

    }
}
