/*
 * The installed application list. Its XAML context menu items are told apart by matching their
 * header text with resource strings, and its actions are raised as events for a host, which in
 * ApplicationControl handles delete, select-all and a row's check box.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using ParsingModel.Provider.Service;
using ParsingModel.MainUI;
using Microsoft.Win32;
using PriviZo.Core.Provider.Context;
using ParsingModel.ProtocolManage;


namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// InstalledAppList.xaml 的交互逻辑
    /// </summary>
    public partial class InstalledAppList : UserControl
    {
        ContextMenu menu;

        public InstalledAppList()
        {
            InitializeComponent();
            // Every MenuItem in the menu gets the same handler. Other entries, such as separators,
            // are skipped.
            foreach (var cm in this.lstTest.ContextMenu.Items)
            {
                if(cm is MenuItem)
                {
                    ((MenuItem)cm).Click += new RoutedEventHandler(InstalledAppList_Click);
                }
            }
        }
        public event RoutedEventHandler OnCheckBoxClick;
        public event RoutedEventHandler OnItemCheckBoxClick;
        public event RoutedEventHandler OnDeleteAppClick;

        private void InstalledAppList_Click(object sender, RoutedEventArgs e)//右键菜单
        {
            if ((sender is MenuItem) == false)
                return;
            MenuItem mnItem = (MenuItem)sender;
            // The header must equal the resource text exactly, or the click does nothing.
            if (mnItem.Header.ToString() == global::Language.Resources.AppView_InstalledApp_MenuItemContent_Delete)//删除
            {
                if (OnDeleteAppClick != null)
                    OnDeleteAppClick(null, null);
            }
            else if (mnItem.Header.ToString() == global::Language.Resources.AppView_InstalledApp_MenuItemContent_Update)//更新
            {
                // The update entry raises OnCheckBoxClick, which ApplicationControl wires to its
                // select-all toggle.
                if (OnCheckBoxClick != null)
                    OnCheckBoxClick(null, null);
                // ResourceService.AppSevices must be an ApplicationService, or the cast throws.
                // The entry stays disabled until a later click finds a count other than zero.
                if (((ApplicationService)ResourceService.AppSevices).UnInstallApplicationCount == 0)
                {
                    mnItem.IsEnabled = false;
                }
                else
                {
                    mnItem.IsEnabled = true;
                }
            }
        }
        /// <summary>
        /// A row's uninstall check box.
        /// </summary>
        private void ItemCheckBox_Click(object sender, RoutedEventArgs e)
        {
            if (OnItemCheckBoxClick != null)
                OnItemCheckBoxClick(sender, e);
        }

        public ListView InstalledList
        {
            get { return lstTest; }
        }

        public event RoutedEventHandler OnAppDetailClick;
        private void btnAppDetail_Click(object sender, RoutedEventArgs e)
        {
            if (OnAppDetailClick != null)
                OnAppDetailClick(sender, e);
        }
    }
}
