/*
 * Sets up a permission form with nine read, write and execute check boxes for owner, group and
 * everyone, all sharing one Click handler. A user combo box gets a fixed list of six account names
 * through its DataContext, and the More button hands off to SwitchPropertyPanel.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Collections.ObjectModel;


namespace PriviZo.Platform.iPhone.iPhoneUI
{
    /// <summary>
    /// Interaction logic for PropertyManagerForm.xaml
    /// </summary>
    public partial class PropertyManagerForm : WPFUILib.WPFBaseForm
    {
        public PropertyManagerForm()
        {
            mlstUser = null;
            InitializeComponent();
            // The order is owner, group, everyone, each as read, write, exec, matching the
            // rwxrwxrwx layout.
            CheckBoxList = new List<System.Windows.Controls.CheckBox>();
            CheckBoxList.Add(chbOwnerRead);
            CheckBoxList.Add(chbOwnerWriter);
            CheckBoxList.Add(chbOwnerExec);
            CheckBoxList.Add(chbGroupRead);
            CheckBoxList.Add(chbGroupWriter);
            CheckBoxList.Add(chbGroupExec);
            CheckBoxList.Add(chbEveryoneRead);
            CheckBoxList.Add(chbEveryoneWriter);
            CheckBoxList.Add(chbEveryoneExec);

            foreach (CheckBox ctrl in CheckBoxList)
            {
                ctrl.Click += new RoutedEventHandler(ctrl_Click);
            }

            mlstUser = new ObservableCollection<string>();
            mlstUser.Add("root");
            mlstUser.Add("_wireless");
            mlstUser.Add("mobile");
            mlstUser.Add("daemon");
            mlstUser.Add("nobody");
            mlstUser.Add("unknown");

            // DataContext alone fills no items, so the XAML must bind the combo box to this list.
            cmbUser.DataContext = mlstUser;
        }

        private void btnMore_Click(object sender, RoutedEventArgs e)
        {
            SwitchPropertyPanel();
        }
    }
}
