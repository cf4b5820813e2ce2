using System;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public partial class GroupCombox : UserControl
	{
        #region Value Change Event Handle
        /// <summary>
        /// Text summary of the groups chosen in the drop-down, rebuilt by ChangeDisplay.
        /// </summary>
        private string _displayString = string.Empty;

        /// <summary>
        /// Set to true to stop ValueChanged firing while selections are changed in code.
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

        #endregion
        #region Event Handle

        private void cmbGroup_DropDownOpened(object sender, EventArgs e)
        {
            // Syncs the checkboxes with the current selection before the list is shown.
            SetSelectedGroup();
        }

        private void cmbGroup_DropDownClosed(object sender, EventArgs e)
        {
            ChangeDisplay();
        }

        /// <summary>
        /// Every check or uncheck rebuilds the display text right away.
        /// </summary>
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
