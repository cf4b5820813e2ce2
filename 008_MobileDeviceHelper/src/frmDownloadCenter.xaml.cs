using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.ComponentModel;
using System.Collections.Specialized;
using System.Windows.Markup;
using MobileDeviceHelper.DownloadCenter;
using System.Windows.Threading;

namespace MobileDeviceHelper
{
    public partial class DownloadCenterForm : WPFBaseForm
    {
        /// <summary>
        /// Holds the single open download center, so the form is not opened twice.
        /// </summary>
        static DownloadCenterForm mInstance = null;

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
        /// Same body as UpdateCategoryCountHandler, so either hook refreshes the counts the same
        /// way.
        /// </summary>
        private void UpdateCategoryCountCallback()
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
            this.CloseDialogForm();
        }
    }
}
