/*
 * Code-behind for a call-history list with type filter items, totals and command buttons. It keeps
 * the view models shown, the owner form, and state for a delayed keyword filter. ReloadData always
 * reloads through LoadData(true).
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Collections.ObjectModel;
using System.Timers;
namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Interaction logic for CallHistoryControl.xaml
    /// </summary>
    public partial class CallHistoryControl : UserControl
    {
        #region Controls
        internal RichCommandButton btnAdd;
        internal RichCommandButton btnSms;
        internal RichCommandButton btnDel;
        internal RichCommandButton btnExport;
        internal RichCommandButton btnRefresh;
        internal RichCommandButton btnSyc;
        internal TextBlock lblCategory;
        internal ListBox lbType;
        internal ListBoxItem lbiTypeAll;
        internal ListBoxItem lbiTypeInAccept;
        internal ListBoxItem lbiTypeInMissed;
        internal ListBoxItem lbiTypeOutAccept;
        internal ListBoxItem lbiTypeOutMissed;
        internal ListView lstInfo;
        internal GridViewColumn typeCln;
        internal GridViewColumn colHeaderName;
        internal GridViewColumn colHeaderStartTime;
        internal GridViewColumn colHeaderDuration;
        internal GridViewColumn colHeaderNumber;
        internal GridViewColumn colHeaderLocation;
        internal TextBlock lblTotAll;
        internal TextBlock txtTotAll;
        internal TextBlock lblTotIn;
        internal TextBlock txtTotIn;
        internal TextBlock lblTotOut;
        internal TextBlock txtTotOut;
        #endregion
        #region Properties
        /// <summary>
        /// Plain auto-property: setting it changes no control's Visibility by itself.
        /// </summary>
        public bool SyncButtonVisible
        {
            get;
            set;
        }
        ObservableCollection<CallHistoryItemViewModel> _ViewModelCollection = null;

        ContextMenu _ItemListRightMenu;
        MenuItem _ExportMenuItem;
        WPFBaseForm _OwnerForm;
        /// <summary>
        /// Gets the Current Owner form.
        /// </summary>
        protected WPFBaseForm OwnerForm
        {
            get
            {
                // Null until something in this class assigns _OwnerForm.
                return _OwnerForm;
            }
        }
        #endregion
        public CallHistoryControl()
        {
            InitializeComponent();
        }

        bool _SuspendRefresh = false;
        /// <summary>
        /// System.Timers.Timer raises Elapsed on a thread-pool thread, so a handler that touches
        /// controls or the bound _ViewModelCollection has to go through the Dispatcher.
        /// </summary>
        System.Timers.Timer _LazyFilterTimer = null;
        string _CurrentKeyword = null;
        void ReloadData()
        {
            LoadData(true);
        }
    }
}
