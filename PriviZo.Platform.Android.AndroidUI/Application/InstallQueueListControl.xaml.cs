/*
 * Code-behind for a list control that shows an install status line and lets the user select all or
 * none of the items in lstTest.
 */
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Platform.Android.AndroidUI.Application
{
    /// <summary>
    /// InstallQueueListControl.xaml 的交互逻辑
    /// </summary>
    public partial class InstallQueueListControl : UserControl
    {
        System.Windows.Controls.ContextMenu menu = new System.Windows.Controls.ContextMenu();

        public InstallQueueListControl()
        {
            InitializeComponent();
        }

        public void DispalyInstallInfo(string info)
        {
            // Replaces the whole status text on each call.
            lblDisplayInstall.Text = info;
        }

        /// <summary>
        /// 控件全选时候调用方法
        /// </summary>
        private void btnSelectAll_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // ListBox.SelectAll throws InvalidOperationException when the list's SelectionMode is
            // Single.
            lstTest.SelectAll();
        }
        /// <summary>
        /// 取消全选
        /// </summary>
        private void btnSelectNone_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            lstTest.UnselectAll();
        }
    }
}
