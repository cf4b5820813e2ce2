/*
 * A dropdown of group checkboxes that shows the chosen group names as one comma-separated line.
 * SetGroups loads the groups and the chosen ids without raising ValueChanged. Each drop-down
 * opening rebuilds the checkboxes from SelectedGroupIds. Every check, uncheck or close reruns
 * ChangeDisplay, which reads the boxes back into SelectedGroupIds and the shown text. ValueChanged
 * fires only when that text changes.
 */
using System;
using System.Collections.Generic;
using PriviZo.Core.Provider.Contact;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public partial class GroupCombox : UserControl
	{
        #region Value Change Event Handle
        /// <summary>
        /// The last text shown. ChangeDisplay compares against it to decide whether anything
        /// changed.
        /// </summary>
        private string _displayString = string.Empty;

        /// <summary>
        /// True while changes come from code rather than the user, so ValueChanged stays quiet.
        /// </summary>
        private bool _skipChangeEvent = false;
        public event EventHandler ValueChanged;

        #endregion

        #region Normal Property

        public string DisplayString
        {
            get
            {
                return _displayString;
            }
        }

        public string Title { set; get; }

        private List<ContactGroup> _groups = new List<ContactGroup>();

        /// <summary>
        /// The ids of the chosen groups (a contact's GroupIdList).
        /// </summary>
        public List<int> SelectedGroupIds { private set; get; } = new List<int>();

        public GroupCombox()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Shows the groups and the chosen ones without raising ValueChanged.
        /// </summary>
        public void SetGroups(List<ContactGroup> groups, List<int> selectedGroupIds)
        {
            // Null inputs become empty lists, so later loops never meet null.
            _groups = groups ?? new List<ContactGroup>();
            SelectedGroupIds = selectedGroupIds ?? new List<int>();
            SetSelectedGroup();
            // The flag is set again because SetSelectedGroup resets it to false when it finishes.
            _skipChangeEvent = true;
            ChangeDisplay();
            _skipChangeEvent = false;
        }

        private void SetSelectedGroup()
        {
            _skipChangeEvent = true;
            cmbGroup.Items.Clear();
            foreach (ContactGroup group in _groups)
            {
                // Tag holds the group id and Content holds the name; ChangeDisplay reads both
                // back. IsChecked is set before the handlers are attached, so building the boxes
                // raises no change.
                CheckBox cb = new CheckBox { Content = group.Name, Tag = group.Id, IsChecked = SelectedGroupIds.Contains(group.Id) };
                cb.Checked += cb_Checked;
                cb.Unchecked += cb_Unchecked;
                cmbGroup.Items.Add(cb);
            }
            _skipChangeEvent = false;
        }

        private void ChangeDisplay()
        {
            List<int> ids = new List<int>();
            List<string> names = new List<string>();
            // Every item is cast to CheckBox, since SetSelectedGroup is the only code shown that
            // adds items.
            foreach (CheckBox cb in cmbGroup.Items)
            {
                if (cb.IsChecked == true)
                {
                    ids.Add((int)cb.Tag);
                    names.Add((string)cb.Content);
                }
            }
            // For example, with "Family" and "Work" checked in list order, the display is "Family,
            // Work", and nothing checked gives an empty string.
            string display = string.Join(", ", names.ToArray());
            // A change is detected by comparing the joined names, not the ids.
            bool changed = display != _displayString;
            // Replaced by a new list rather than edited, so a list passed to SetGroups is not
            // modified here.
            SelectedGroupIds = ids;
            _displayString = display;
            lblDisplay.Text = display;
            if (changed && !_skipChangeEvent && ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        #endregion
        #region Event Handle

        private void cmbGroup_DropDownOpened(object sender, EventArgs e)
        {
            // Opening the drop-down rebuilds every box from SelectedGroupIds.
            SetSelectedGroup();
        }

        private void cmbGroup_DropDownClosed(object sender, EventArgs e)
        {
            ChangeDisplay();
        }

        private void cb_Checked(object sender, RoutedEventArgs e)
        {
            ChangeDisplay();
        }

        private void cb_Unchecked(object sender, RoutedEventArgs e)
        {
            ChangeDisplay();
        }
        #endregion
    }
}
