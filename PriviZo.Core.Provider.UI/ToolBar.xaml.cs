/*
 * A toolbar control that offers one bool flag per button, all true by default, and a single
 * Command event. Button_Click reads the clicked element's Tag as a ToolBarCommandType and raises
 * Command with it and the routed click arguments. Any button whose Click reaches that handler is
 * handled the same way, and subscribers tell the actions apart by Commandtype.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// ToolBar.xaml 的交互逻辑
    /// </summary>
    public partial class ToolBar : UserControl
    {
        #region Visible Property

        /// <summary>
        /// Each *Visible flag below defaults to true, so every toolbar button shows unless a flag
        /// is set to false.
        /// </summary>
        public static DependencyProperty NewContactVisibleProperty = DependencyProperty.Register("NewContactVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        /// <summary>
        /// Wrappers like this one only call GetValue and SetValue, so a value set by a binding,
        /// style or markup is what the getter returns; no extra logic runs when it is set.
        /// </summary>
        public bool NewContactVisible { get { return (bool)GetValue(NewContactVisibleProperty); } set { SetValue(NewContactVisibleProperty, value); } }

        public static DependencyProperty NewGroupVisibleProperty = DependencyProperty.Register("NewGroupVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool NewGroupVisible { get { return (bool)GetValue(NewGroupVisibleProperty); } set { SetValue(NewGroupVisibleProperty, value); } }

        public static DependencyProperty AddContactVisibleProperty = DependencyProperty.Register("AddContactVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool AddContactVisible { get { return (bool)GetValue(AddContactVisibleProperty); } set { SetValue(AddContactVisibleProperty, value); } }

        public static DependencyProperty SendSMSVisibleProperty = DependencyProperty.Register("SendSMSVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool SendSMSVisible { get { return (bool)GetValue(SendSMSVisibleProperty); } set { SetValue(SendSMSVisibleProperty, value); } }

        public static DependencyProperty ReplyVisibleProperty = DependencyProperty.Register("ReplyVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool ReplyVisible { get { return (bool)GetValue(ReplyVisibleProperty); } set { SetValue(ReplyVisibleProperty, value); } }

        public static DependencyProperty TransmitVisibleProperty = DependencyProperty.Register("TransmitVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool TransmitVisible { get { return (bool)GetValue(TransmitVisibleProperty); } set { SetValue(TransmitVisibleProperty, value); } }

        public static DependencyProperty NewVisibleProperty = DependencyProperty.Register("NewVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool NewVisible { get { return (bool)GetValue(NewVisibleProperty); } set { SetValue(NewVisibleProperty, value); } }

        public static DependencyProperty EditVisibleProperty = DependencyProperty.Register("EditVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool EditVisible { get { return (bool)GetValue(EditVisibleProperty); } set { SetValue(EditVisibleProperty, value); } }

        public static DependencyProperty DeleteVisibleProperty = DependencyProperty.Register("DeleteVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool DeleteVisible { get { return (bool)GetValue(DeleteVisibleProperty); } set { SetValue(DeleteVisibleProperty, value); } }

        public static DependencyProperty ImportVisibleProperty = DependencyProperty.Register("ImportVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool ImportVisible { get { return (bool)GetValue(ImportVisibleProperty); } set { SetValue(ImportVisibleProperty, value); } }

        public static DependencyProperty ExportVisibleProperty = DependencyProperty.Register("ExportVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool ExportVisible { get { return (bool)GetValue(ExportVisibleProperty); } set { SetValue(ExportVisibleProperty, value); } }

        public static DependencyProperty RefreshVisibleProperty = DependencyProperty.Register("RefreshVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool RefreshVisible { get { return (bool)GetValue(RefreshVisibleProperty); } set { SetValue(RefreshVisibleProperty, value); } }

        public static DependencyProperty SyncVisibleProperty = DependencyProperty.Register("SyncVisible", typeof(bool), typeof(ToolBar), new UIPropertyMetadata(true));

        public bool SyncVisible { get { return (bool)GetValue(SyncVisibleProperty); } set { SetValue(SyncVisibleProperty, value); } }
        #endregion

        /// <summary>
        /// The constructor only loads the markup; the visibility flags keep their true defaults
        /// until something sets them.
        /// </summary>
        public ToolBar()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Raised with the command type and the event that caused it, so handlers can tell which
        /// toolbar action fired.
        /// </summary>
        public delegate void ToolBarCommand(object sender, ToolBarCommandEventArgs e);
        /// <summary>
        /// Null when nobody has subscribed; check it before raising.
        /// </summary>
        public event ToolBarCommand Command;

        /// <summary>
        /// Each button carries its command type in Tag.
        /// </summary>
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            // The sender must be a FrameworkElement whose Tag holds a ToolBarCommandType. Any
            // other Tag type makes the unboxing cast throw InvalidCastException, and a null Tag
            // throws NullReferenceException. The click arguments are passed on unchanged.
            if (Command != null)
                Command(this, new ToolBarCommandEventArgs((ToolBarCommandType)((FrameworkElement)sender).Tag, e));
        }
    }

    /// <summary>
    /// Carries the toolbar action. Both values are set only by the constructor.
    /// </summary>
    public class ToolBarCommandEventArgs : EventArgs
    {
        /// <summary>
        /// Neither value is checked; type names the action, and originalEventArg keeps the event
        /// that caused it.
        /// </summary>
        public ToolBarCommandEventArgs(ToolBarCommandType type, EventArgs originalEventArg)
        {
            Commandtype = type;
            OriginalEventArg = originalEventArg;
        }
        /// <summary>
        /// It is typed as EventArgs, but for a toolbar click it holds the RoutedEventArgs, which a
        /// handler can cast to reach Source or Handled.
        /// </summary>
        private EventArgs originalEventArg;
        public EventArgs OriginalEventArg
        {
            get { return originalEventArg; }
            set { originalEventArg = value; }
        }
        private ToolBarCommandType commandType;
        /// <summary>
        /// The value a handler checks to decide which toolbar action to run.
        /// </summary>
        public ToolBarCommandType Commandtype
        {
            get { return commandType; }
            set { commandType = value; }
        }
    }
}
