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

        /// <summary>
        /// Private fields that shadow the public events; raising these fields does not notify
        /// subscribers of the events.
        /// </summary>
        private EventHandler<GroupListSelectionChanged> mSelectionChanged = null;
        private EventHandler<SendSmsEventArgs> mSendSmsEvent = null;
        private EventHandler<MenuOpeningEventArgs> mGroupMenuContextOpening = null;
        private EventHandler<MenuOpeningEventArgs> mContactMenuContextOpening = null;
        private EventHandler mDeleteContactKeyDown = null;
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

        private void tvGroup_SelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            if (this.SelectionChanged != null)
                this.SelectionChanged(this, new GroupListSelectionChanged());
        }

        private void SMSButton_Click(object sender, RoutedEventArgs e)
        {
            if (this.SendSmsEvent != null)
                this.SendSmsEvent(this, new SendSmsEventArgs(((FrameworkElement)sender).DataContext));
        }
    }
}
