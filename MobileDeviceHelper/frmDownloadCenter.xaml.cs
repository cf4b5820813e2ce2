/*
 * Shows the download manager's tasks in a list and sends the user's commands back to the manager
 * as lists of task IDs. The manager's ListChanged event rebuilds every row, while each task's
 * state and progress events refresh only its own row. Both may be raised off the window's thread,
 * so their work is queued through the Dispatcher. Commands act on the checked rows, or on the list
 * selection if none are checked, and completed downloads can be passed to the daemon to manage,
 * upload, set or install. The window is created once and shown again on later calls.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.ComponentModel;
using System.Collections.Specialized;
using System.Windows.Markup;
using MobileDeviceHelper.DownloadCenter;
using System.Windows.Threading;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper
{
    public partial class DownloadCenterForm : WPFBaseForm
    {
        /// <summary>
        /// Holds the single open download center, so the form is not opened twice.
        /// </summary>
        static DownloadCenterForm mInstance = null;

        /// <summary>
        /// Used for the save-path config, for passing files on through SendResource, and as the
        /// source of the download manager.
        /// </summary>
        private readonly DeamonManager mDeamon;
        private readonly DownloadManager mManager;
        /// <summary>The rows of the task list.</summary>
        private readonly ObservableCollection<NdTaskItem> mlstInfo = new ObservableCollection<NdTaskItem>();
        /// <summary>
        /// Stays true until the Shown handler clears it.
        /// </summary>
        private bool isInit = true;

        private DownloadCenterForm(DeamonManager dm)
        {
            mBolAllowClose = false;
            this.InitializeComponent();
            mDeamon = dm;
            mManager = dm.DownloadManager;
            // Registered on this form's dispatcher, so exceptions raised in this window's work are
            // logged.
            this.Dispatcher.UnhandledExceptionFilter += Dispatcher_UnhandledExceptionFilter;
            // Bound to the observable collection, so the Clear and Add calls in InitTaskInfoData
            // show up in the list without rebinding.
            lvwTask.ItemsSource = mlstInfo;
            mManager.ListChanged += Manager_ListChanged;
            // Closing is queued on the form's dispatcher, because the daemon's event may be raised
            // on another thread.
            dm.DeamonClosing += (s, e) => Dispatcher.BeginInvoke(new Action(CloseDialogCallback));
            // Builds the first set of rows from the manager's current tasks.
            InitTaskInfoData();
        }

        /// <summary>Shows the download center, creating it the first time.</summary>
        public static void ShowForm(DeamonManager dm)
        {
            // The first call creates the window; later calls reuse it, and Show plus Activate
            // bring it to the front.
            if (mInstance == null)
                mInstance = new DownloadCenterForm(dm);
            mInstance.Show();
            mInstance.Activate();
        }

        private void Manager_ListChanged(object sender, PriviZo.Core.RemotingIpc.ListChangedEventArgs e)
        {
            // A list change rebuilds every row rather than patching the one that changed.
            Dispatcher.BeginInvoke(new Action(InitTaskInfoData));
        }

        /// <summary>A task's state or progress changed (on its download thread): its row follows.</summary>
        private void Task_Changed(object sender, DownloadTaskEventArgs e)
        {
            ITaskItem task = (ITaskItem)sender;
            // The task's values are read when the queued delegate runs, so the row gets the latest
            // values, not the ones at the moment the event was raised.
            Dispatcher.BeginInvoke(new Action(delegate
            {
                // The row is found by ID. If a reload has already removed it, no row is updated,
                // but the counts are still refreshed.
                NdTaskItem row = mlstInfo.FirstOrDefault(r => r.ID == task.ID);
                if (row != null) Fill(row, task);
                UpdateCategoryCountHandler();
            }));
        }

        /// <summary>
        /// Copies only the fields that change while a task runs. Both the first build and each
        /// state or progress update use it.
        /// </summary>
        private static void Fill(NdTaskItem row, ITaskItem task)
        {
            row.FileSize = task.FileSize;
            row.Progress = task.Progress;
            row.Rate = task.Rate;
            row.State = task.State;
            row.StateInfo = task.StateInfo;
        }

        /// <summary>Reloads the rows from the download manager.</summary>
        private void InitTaskInfoData()
        {
            // The rows are rebuilt from scratch, so check marks set on the old rows are lost after
            // each reload.
            mlstInfo.Clear();
            foreach (ITaskItem task in mManager.GetTaskList())
            {
                NdTaskItem row = new NdTaskItem();
                row.BeginInit();
                row.ID = task.ID;
                row.FileName = task.FileName;
                row.SavePath = task.SavePath;
                row.Catagory = task.Catagory;
                Fill(row, task);
                row.Endinit();
                mlstInfo.Add(row);
                // Detaching before attaching keeps repeated reloads from subscribing the same
                // handler twice. Removing a handler that was never added does nothing.
                task.StateChanged -= Task_Changed;
                task.StateChanged += Task_Changed;
                task.ProgressChanged -= Task_Changed;
                task.ProgressChanged += Task_Changed;
            }
            UpdateCategoryCountHandler();
        }

        /// <summary>The checked rows, else the rows selected in the list.</summary>
        private List<NdTaskItem> SelectedRows()
        {
            // Checked rows take priority over the selection. For example, with two rows checked
            // and a third selected, only the two checked rows are used. With nothing checked or
            // selected, the list is empty.
            List<NdTaskItem> rows = mlstInfo.Where(r => r.IsChecked).ToList();
            return rows.Count > 0 ? rows : lvwTask.SelectedItems.Cast<NdTaskItem>().ToList();
        }

        private List<int> SelectedIds()
        {
            return SelectedRows().Select(r => r.ID).ToList();
        }

        /// <summary>
        /// Each of these passes the chosen IDs straight to the manager. DeleteAll calls Remove with
        /// no IDs.
        /// </summary>
        private void Start() { mManager.Start(SelectedIds()); }
        private void Restart() { mManager.Resume(SelectedIds()); }
        private void Stop() { mManager.Pause(SelectedIds()); }
        private void Delete() { mManager.Remove(SelectedIds()); }
        private void DeleteAll() { mManager.Remove(); }

        /// <summary>Takes the completed tasks off the list (their files stay).</summary>
        private void Clear()
        {
            // The IDs come from the manager's own list of completed tasks, not from the rows, so
            // completed tasks are removed whatever is selected.
            mManager.Remove(mManager.GetCompletedItemList().Select(t => t.ID).ToList());
        }

        /// <summary>Opens the folder of the selected download, else the download folder (made first if need be).</summary>
        private void Browse()
        {
            NdTaskItem row = SelectedRows().FirstOrDefault();
            // Only the first chosen row is used. CreateDirectory returns the existing folder if it
            // is already there, and its full path is then opened through Process.Start.
            Process.Start(Directory.CreateDirectory(row != null ? row.SavePath : mDeamon.Config.GetSavePath(Catagory.Other)).FullName);
        }

        /// <summary>Asks the suite to open its manager of the selected download's kind of resource.</summary>
        private void GotoManager()
        {
            NdTaskItem row = SelectedRows().FirstOrDefault();
            // With no row chosen, the path is null and the category is All.
            mDeamon.SendResource(row == null ? null : Path.Combine(row.SavePath, row.FileName), row == null ? Catagory.All : row.Catagory, ResourcesAction.Manage);
        }

        private void Upload() { SendCompleted(ResourcesAction.Upload); }
        private void Setting() { SendCompleted(ResourcesAction.Setting); }
        private void Install() { SendCompleted(ResourcesAction.Install); }

        /// <summary>Hands the selected completed downloads to the suite to put on the phone.</summary>
        private void SendCompleted(ResourcesAction action)
        {
            // Rows that are not Completed are skipped without any message. Each remaining row is
            // sent in its own call.
            foreach (NdTaskItem row in SelectedRows().Where(r => r.State == DownloadState.Completed))
                mDeamon.SendResource(Path.Combine(row.SavePath, row.FileName), row.Catagory, action);
        }

        /// <summary>Shows how many downloads each category holds.</summary>
        private void UpdateCatagoryCount()
        {
            // Shows the total after the leading label, then one name and count per category, in
            // the order each category first appears. For example, rows of categories A, B, A give
            // the total 3, then "A 2  B 1".
            txtCatagoryCount.Text = "全部 " + mlstInfo.Count + "  " + string.Join("  ",
                mlstInfo.GroupBy(r => r.Catagory).Select(g => g.Key + " " + g.Count()));
        }

        /// <summary>
        /// Only logs; e.Handled is not set here, so the exception keeps its normal handling.
        /// </summary>
        private void Dispatcher_UnhandledExceptionFilter(object sender, DispatcherUnhandledExceptionFilterEventArgs e)
        {
            LogHelper.WriteLog(e.Exception);
        }

        private void mlstInfo_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {

        }

        private void btnBrowse_Click(object sender, RoutedEventArgs e)
        {
            this.Browse();
        }

        private void WPFBaseForm_Shown(object sender, EventArgs e)
        {
            // Cleared once the form is shown, so handlers that check isInit treat later changes as
            // user actions.
            this.isInit = false;
        }

        private void btnStart_Command(object sender, RichCommandButtonEventArgs e)
        {
            this.Start();
        }

        private void btnRestart_Command(object sender, RichCommandButtonEventArgs e)
        {
            this.Restart();
        }

        private void btnStop_Command(object sender, RichCommandButtonEventArgs e)
        {
            this.Stop();
        }

        private void btnDelete_Command(object sender, RichCommandButtonEventArgs e)
        {
            this.Delete();
        }

        private void btnClear_Command(object sender, RichCommandButtonEventArgs e)
        {
            this.Clear();
        }

        private void btnRefresh_Command(object sender, RichCommandButtonEventArgs e)
        {
            // Refresh rebuilds all rows from the manager, just as a ListChanged event does.
            this.InitTaskInfoData();
        }

        private void btnManager_Command(object sender, RichCommandButtonEventArgs e)
        {
            this.GotoManager();
        }

        private void mniStart_Click(object sender, RoutedEventArgs e)
        {
            this.Start();
        }
        private void mniRestart_Click(object sender, RoutedEventArgs e)
        {
            this.Restart();
        }

        private void mniStop_Click(object sender, RoutedEventArgs e)
        {
            this.Stop();
        }

        private void mniDelete_Click(object sender, RoutedEventArgs e)
        {
            this.Delete();
        }

        private void mniRefresh_Click(object sender, RoutedEventArgs e)
        {
            // Same full reload as the Refresh button.
            this.InitTaskInfoData();
        }

        private void mniManager_Click(object sender, RoutedEventArgs e)
        {
            this.GotoManager();
        }

        private void mniUpload_Click(object sender, RoutedEventArgs e)
        {
            this.Upload();
        }

        private void mniSetting_Click(object sender, RoutedEventArgs e)
        {
            this.Setting();
        }

        private void mniInstall_Click(object sender, RoutedEventArgs e)
        {
            this.Install();
        }

        private void mniDeleteAll_Click(object sender, RoutedEventArgs e)
        {
            this.DeleteAll();
        }

        /// <summary>
        /// Same as the Delete button; both act on the selected items.
        /// </summary>
        private void mniDeleteSelected_Click(object sender, RoutedEventArgs e)
        {
            this.Delete();
        }

        private void mniBrowse_Click(object sender, RoutedEventArgs e)
        {
            this.Browse();
        }

        private void UpdateCategoryCountHandler()
        {
            this.UpdateCatagoryCount();
        }

        /// <summary>
        /// Passed to the base form, which decides whether the close is cancelled.
        /// </summary>
        private void DownloadCenterForm_Closing(object sender, CancelEventArgs e)
        {
            this.OnFormClosing(e);
        }

        private void CloseDialogCallback()
        {
            // Runs on the form's thread, queued from the daemon's closing event.
            this.CloseDialogForm();
        }
    }
}
