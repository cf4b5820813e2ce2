/*
 * Group list control that reports two user actions to its host as events. A change of the tree's
 * selected item raises SelectionChanged, and a click on the SMS button raises SendSmsEvent
 * carrying that button's data. An event with no subscriber is dropped.
 */
using System;
using System.Windows;
using System.Windows.Annotations;
using System.Windows.Controls;

using WPFUILib;
using System.Windows.Markup;
using PriviZo.Core.Provider.Contact;

namespace PriviZo.Core.Provider.UI
{
	public partial class AddressBookGroupList : UserControl, IComponentConnector,IStyleConnector
	{
        #region 公开事件

        public event EventHandler<GroupListSelectionChanged> SelectionChanged;
        public event EventHandler<SendSmsEventArgs> SendSmsEvent;       

        public event EventHandler<MenuOpeningEventArgs> GroupMenuContextOpening;
        public event EventHandler<MenuOpeningEventArgs> ContactMenuContextOpening;
        public event EventHandler DeleteContactKeyDown;

        /// <summary>
        /// Menus are created lazily and stay null until first used.
        /// </summary>
        private ContextMenu _groupMenu = null;
        private ContextMenu _contactMenu = null;
        #endregion

        #region Fields
        /// <summary>
        /// Flag used to skip a handler pass.
        /// </summary>
        private bool skip = false;
        #endregion

        public AddressBookGroupList()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Each selection change is reported with a new GroupListSelectionChanged built without
        /// arguments, so nothing from e reaches the handlers.
        /// </summary>
        private void tvGroup_SelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            if (this.SelectionChanged != null)
                this.SelectionChanged(this, new GroupListSelectionChanged());
        }

        private void SMSButton_Click(object sender, RoutedEventArgs e)
        {
            // The sender is cast to FrameworkElement, so a sender of any other type throws
            // InvalidCastException. Its DataContext goes into the event args unchanged.
            if (this.SendSmsEvent != null)
                this.SendSmsEvent(this, new SendSmsEventArgs(((FrameworkElement)sender).DataContext));
        }
    }
}
