using System;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.UI.FileManager.ViewModel;
using WPFUILib;

namespace PriviZo.Core.Provider.UI.FileManager
{
    public partial class MgrFavoutiteForm : FuncBaseForm
    {
        /// <summary>
        /// The form starts unedited and counts as cancelled until it is saved.
        /// </summary>
        private bool _IsEdited = false;
        private bool _IsCancel = true;

        /// <summary>
        /// Data loads each time the form is shown.
        /// </summary>
        private void MgrFavoutiteForm_Shown(object sender, EventArgs e)
        {
            LoadData();
        }

        /// <summary>
        /// 双击编辑列表项方法。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lvwFavouriteList_MouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            ToEdit();
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            SaveData();
        }
    }
}
