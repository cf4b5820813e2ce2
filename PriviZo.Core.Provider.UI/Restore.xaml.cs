/*
 * Lists the provider's backup files in lstBackup and restores the selected one from a context
 * menu. The restore runs on a background worker while the control is disabled. When it ends, a
 * message box shows the error text or the result formatted with DataRestore_Result.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System;
using WPFUILib;
using PriviZo.Core.Provider.Backup;
namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// Restore.xaml 的交互逻辑
  /// </summary>
  public partial class Restore : UserControl
  {
    private BackgroundWorker bkgRestore;
    private ContextMenu rightMenu;
    private IBackupProvider mBackupProvider;
    private Func<string, RestoreConflictMode> mResolveConflict;

    /// <summary>
    /// Lists the phone's backups; a backup's menu restores it to the phone.
    /// </summary>
    public Restore(IBackupProvider backupProvider)
    {
      InitializeComponent();
      mBackupProvider = backupProvider;
      // The menu header is read once, at construction.
      MenuItem restoreItem = new MenuItem { Header = global::Language.Resources.BackupAndRestore_RestoreToPhone };
      restoreItem.Click += restoreItem_Click;
      rightMenu = new ContextMenu();
      rightMenu.Items.Add(restoreItem);
      lstBackup.ContextMenu = rightMenu;
      bkgRestore = new BackgroundWorker();
      bkgRestore.DoWork += bkgRestore_DoWork;
      bkgRestore.RunWorkerCompleted += bkgRestore_RunWorkerCompleted;
      InitControl();
    }

    private void InitControl()
    {
      lstBackup.ItemsSource = mBackupProvider.GetBackupFiles();
    }

    private void restoreItem_Click(object sender, RoutedEventArgs e)
    {
      // Only string items are handled, and no selection does nothing; IsBusy keeps a second
      // restore from starting while one runs.
      string file = lstBackup.SelectedItem as string;
      if (file == null || bkgRestore.IsBusy) return;
      // The resolver is built on the UI thread before the worker starts; DoWork reads it from the
      // field.
      mResolveConflict = RestoreFileConflictForm.CreateResolver(Window.GetWindow(this));
      IsEnabled = false;
      bkgRestore.RunWorkerAsync(file);
    }

    private void bkgRestore_DoWork(object sender, DoWorkEventArgs e)
    {
      string file = (string)e.Argument;
      // Runs on the worker thread and restores every kind the provider reports for this file,
      // passing conflicts to the resolver.
      e.Result = mBackupProvider.Restore(file, mBackupProvider.GetBackupKinds(file), mResolveConflict);
    }

    private void bkgRestore_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
    {
      // The control is re-enabled whether the restore succeeded or threw.
      IsEnabled = true;
      MessageBox.Show(Window.GetWindow(this), e.Error != null ? e.Error.Message : string.Format(global::Language.Resources.DataRestore_Result, e.Result));
    }
    /// <summary>
    /// Refresh reruns InitControl, and the command arguments are ignored.
    /// </summary>
    private void btnRefresh_Command(object sender, RichCommandButtonEventArgs e)
    {
      this.InitControl();
    }
  }
}
