using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Platform.iPhone.iPhoneUI
{
    public partial class PropertyManagerForm
    {
        private ObservableCollection<string> mlstUser;
        private List<CheckBox> CheckBoxList;

        /// <summary>
        /// The permission bits the boxes give (owner, group, everyone; read, write, execute), as in 0755.
        /// </summary>
        public int Mode { get; private set; }

        /// <summary>
        /// Keeps Mode in step with the boxes: box i of CheckBoxList is bit 8 - i.
        /// </summary>
        private void ctrl_Click(object sender, RoutedEventArgs e)
        {
            Mode = 0;
            for (int i = 0; i < CheckBoxList.Count; i++)
                if (CheckBoxList[i].IsChecked == true)
                    Mode |= 1 << (8 - i);
        }

        /// <summary>
        /// Shows or hides the permission boxes.
        /// </summary>
        private void SwitchPropertyPanel()
        {
            pnlPermission.Visibility = pnlPermission.Visibility == Visibility.Visible ? Visibility.Collapsed : Visibility.Visible;
        }
    }
}
