/*
 * A user control that wraps a contact list box, lstContact, and re-raises its activity as its own
 * events, with this control as sender. Other code fills and steers the list through Items,
 * ClearSelectedItems, ScrollIntoView and FocusListBox. When a button inside a row is clicked,
 * RefreshMenu finds the ContentPresenter that holds that row and binds one shared context menu to
 * the row's content. It then raises either ContactMenuContextOpening or SendSmsEvent. The Delete
 * key raises DeleteContactKeyDown.
 */
using System;
using System.Windows.Controls;
using System.Windows;
using System.Windows.Data;
using System.Windows.Input;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
    /// AddressBookContactList.xaml 的交互逻辑
    /// </summary>
    public partial class AddressBookContactList : UserControl
    {
        /// <summary>
        /// One menu serves every row. RefreshMenu rebinds its DataContext and placement before each
        /// use, so it always points at the row clicked last.
        /// </summary>
        ContextMenu _contactMenu = null;

        public AddressBookContactList()
        {
            InitializeComponent();
            // The menu starts with no items of its own. ContactMenuContextOpening hands it to
            // subscribers inside MenuOpeningEventArgs.
            _contactMenu = new ContextMenu();
        }

        public ItemCollection Items
        {
            // Returns the list box's own item collection, not a copy, so adding to or clearing it
            // changes the list on screen.
            get { return lstContact.Items; }
        }

        public void ClearSelectedItems()
        {
            lstContact.SelectedItem = null;
        }

        public void ScrollIntoView(object item)
        {
            lstContact.ScrollIntoView(item);
        }

        public void FocusListBox()
        {
            lstContact.Focus();
        }

        private void UserControl_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Wraps the list box's selection args in ContactListSelectionChanged, so subscribers
            // see this control as the sender instead of the inner list.
            if (this.SelectionChanged != null)
                this.SelectionChanged(this, new ContactListSelectionChanged(e));
        }
        private void SMSButton_Click(object sender, RoutedEventArgs e)
        {
            // isMenuOpen is false, so only the SMS branch can run, and the menu ends up closed.
            RefreshMenu(sender, false, true);
        }

        /// <summary>
        /// For a click on a row's button, the walk up from the button finds the row's
        /// ContentPresenter, whose Content is the row's data item. A sender that is not a Button,
        /// or has no presenter above it, does nothing at all.
        /// </summary>
        private void RefreshMenu(object sender, bool isMenuOpen, bool isSendSMS)
        {
            if (sender is Button)
            {
                DependencyObject obj = sender as DependencyObject;
                System.Windows.Controls.ContentPresenter presenter = UIHelper.FindAnchestor<System.Windows.Controls.ContentPresenter>(obj);
                if (presenter != null)
                {
                    // This is a binding, not a one-time copy, so the menu's DataContext follows
                    // the presenter's Content if it changes while the menu is open.
                    Binding binding = new Binding();
                    binding.Source = presenter;
                    binding.Path = new PropertyPath("Content");
                    BindingOperations.SetBinding(this._contactMenu, System.Windows.Controls.ContextMenu.DataContextProperty, binding);

                    this._contactMenu.HorizontalOffset = 10;
                    this._contactMenu.VerticalOffset = 15;
                    // The menu appears 10 units right of and 15 units below its placement spot on
                    // the clicked button.
                    this._contactMenu.PlacementTarget = (Button)sender;

                    // Menu opening takes precedence. With isMenuOpen true, SendSmsEvent is never
                    // raised, even when isSendSMS is also true. The SMS event carries the row's
                    // data item.
                    if (this.ContactMenuContextOpening != null && isMenuOpen)
                        this.ContactMenuContextOpening(this, new MenuOpeningEventArgs(this._contactMenu, null));
                    else if (this.SendSmsEvent != null && isSendSMS)
                        this.SendSmsEvent(this, new SendSmsEventArgs(presenter.Content));
                    // Set after the event is raised, so ContactMenuContextOpening subscribers can
                    // fill the menu before it shows.
                    this._contactMenu.IsOpen = isMenuOpen;
                }
            }
        }

        private void OperationChanged_Handler(object sender, OpetateChangedEventArg args)
        {
            // Passes the original sender through unchanged, unlike the other relayed events, which
            // use this control.
            if (this.OperationChanged != null)
                this.OperationChanged(sender, args);
        }

        /// <summary>
        /// Despite its name, this handler takes key event arguments and raises
        /// DeleteContactKeyDown on the Delete key.
        /// </summary>
        private void ContactDeleteButton_Click(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Every key other than Delete is ignored.
            if (e.Key == Key.Delete && this.DeleteContactKeyDown != null)
                this.DeleteContactKeyDown(this, new EventArgs());
        }

        public event EventHandler<ContactListSelectionChanged> SelectionChanged;
        public event EventHandler<SendSmsEventArgs> SendSmsEvent;
        public event EventHandler<MenuOpeningEventArgs> ContactMenuContextOpening;
        public event EventHandler<WPFUILib.OpetateChangedEventArg> OperationChanged;
        public event EventHandler DeleteContactKeyDown;
    }

    /// <summary>
    /// Carries the shared context menu to ContactMenuContextOpening subscribers. When raised from
    /// RefreshMenu, SourceEventArgs is null.
    /// </summary>
    public class MenuOpeningEventArgs : EventArgs
    {
        public MenuOpeningEventArgs(ContextMenu contextMenu, ContextMenuEventArgs sourceEventArgs)
        {
            this.ContextMenu = contextMenu;
            this.SourceEventArgs = sourceEventArgs;
        }

        private ContextMenu _contextMenu;
        public ContextMenu ContextMenu
        {
            get { return this._contextMenu; }
            set { this._contextMenu = value; }
        }
        private ContextMenuEventArgs _sourceEventArgs;
        public ContextMenuEventArgs SourceEventArgs
        {
            get { return this._sourceEventArgs; }
            set { this._sourceEventArgs = value; }
        }
    }
}
