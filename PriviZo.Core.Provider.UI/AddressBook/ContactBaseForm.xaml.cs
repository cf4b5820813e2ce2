/*
 * Code-behind for an address-book view. It holds the named controls of its XAML, declares events
 * its host can subscribe to, and keeps per-operation state for contact jobs run on
 * BackgroundWorkers. Send-SMS requests from the contact list and from the group list both go to
 * the same SendSms call. A DataContext change on either list reruns txtSearch_TextChanged, so the
 * search is applied to the new data. The editor on the right is swapped in through EditControl,
 * which owns editPnl's children, and imports start from a context menu on btn_Import that
 * InitContextMenu builds with one item per source format.
 */
using System;
using System.Windows.Controls;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Windows;

using WPFUILib;
using System.Windows.Controls.Primitives;
using PriviZo.Core.Provider.Contact;

namespace PriviZo.Core.Provider.UI.AddressBook
{
    /// <summary>
    /// Interaction logic for ContactBaseForm.xaml
    /// </summary>
    public partial class ContactBaseForm : UserControl
    {
        #region Controls
        /// <summary>
        /// Fields for the named elements of the XAML; like any reference field they stay null until
        /// assigned, so members that touch them must not run before the XAML is attached.
        /// </summary>
        internal ColumnDefinition arrowColumn;
        internal ColumnDefinition rightGridColumn;
        internal TabControl tabLeft;
        internal TabItem tabPageAllContact;
        internal SimpleButton btn_AllContactFilter;
        internal TextBlock tabPageAllContact_HeaderText;
        internal AddressBookContactList lstAllContact;
        internal TabItem tabPageGroup;
        internal SimpleButton btn_MyGroupFilter;
        internal TextBlock tabPageMyGroup_HeaderText;
        internal AddressBookGroupList myGroupList;
        internal ToggleButton btnHydeRight;
        internal Grid rightGrid;
        internal RichCommandButton btn_Add;
        internal RichCommandButton btn_Delete;
        internal RichCommandButton btn_Refresh;
        internal RichCommandButton btn_Import;
        internal RichCommandButton btn_Export;
        internal RichCommandButton btnSyncPhone;
        internal TabControl tabRight;
        internal TabItem tabPageEdit;
        internal TextBlock tabPageEdit_HeaderText;
        internal Grid editPnl;
        internal Border pnlSaveButton;
        internal Button btnSendSMS;
        internal Button btnSave;
        internal Button btnCancel;
        internal TabItem tabPageSms;
        internal TextBlock tabPageSms_HeaderText;
        internal ListBox smsRichList;
        internal Grid emptySmsGrid;
        internal Button btnSendsms;
        internal TabItem tabPageCalls;
        internal TextBlock tabPageCalls_HeaderText;
        internal ListView lstCalls;
        internal GridViewColumn typeCln;
        internal TextBlock lblContactCount;
        #endregion

        public event EventHandler<EventArgs> SelectChanged;
        public event EventHandler ContactSave;
        public event EventHandler Cancel;
        public event EventHandler SyncToPhone;
        
        public event EventHandler NewContact;
        public event EventHandler ContactLoadCompeted;
        public event EventHandler GroupChanged;
        public event RefreshDataHandler DoRefresh;
        /// <summary>
        /// Auto-implemented, so it keeps its own value and neither reads nor writes the _plat field
        /// below.
        /// </summary>
        public AddressBookPlat Plat
        {
            get;
            set;
        }
        /// <summary>
        /// The platform's contact editor, shown in the edit tab.
        /// </summary>
        public UIElement EditControl
        {
            get { return _editControl; }
            set
            {
                // Clearing first keeps at most one editor in the panel, and passing null just
                // empties it; WPF throws InvalidOperationException if value is already the child
                // of another panel, so it must be detached there first.
                _editControl = value;
                editPnl.Children.Clear();
                if (value != null)
                    editPnl.Children.Add(value);
            }
        }
        #region Members

        /// <summary>
        /// 宿主Form
        /// </summary>
        WPFBaseForm _ownerForm;
        bool _isShowRightPanel;
        GridLength _rightPanelWidth;
        UIElement _editControl;
        ContextMenu _viewMenu;
        ContextMenu _smsAndCallMenu;
        AddressBookPlat _plat;
        ObservableCollection<CallHistoryItemViewModel> _ViewModelCollection;
      
        #endregion
        #region LanguageChangedHandler
        private void ContactBaseForm_LanguageChanged(object sender, EventArgs e)
        {
            SetInterface();
        }
        #endregion
        /// <summary>
        /// _viewMenu is null until it is created, so it must exist before the first click or this
        /// throws NullReferenceException.
        /// </summary>
        private void ViewSelector_Click(object sender, RoutedEventArgs e)
        {
            _viewMenu.IsOpen = true;
        }
        private void tabLeft_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
        }

        /// <summary>
        /// Both list handlers forward only e.Contact, so SendSms gets the same kind of input
        /// whichever list asked.
        /// </summary>
        private void lstAllContact_SendSmsEvent(object sender, SendSmsEventArgs e)
        {
            SendSms(e.Contact);
        }

        private void tvGroup_Selected(object sender, RoutedEventArgs e)
        {
        }
        private void ImportFromVcard_Click(object sender, RoutedEventArgs e)
        {
            ImportFromVcard();
        }

        private void ImportFromXml_Click(object sender, RoutedEventArgs e)
        {
            ImportFromXml();
        }

        private void ImportFromCsv_Click(object sender, RoutedEventArgs e)
        {
            ImportFromCsv();
        }

        private void ImportFromExcel_Click(object sender, RoutedEventArgs e)
        {
            ImportFromExcel();
        }

        private void ImportFromSqlite_Click(object sender, RoutedEventArgs e)
        {
            ImportFromSqlite();
        }

        private void ImportFromOutlook_Click(object sender, RoutedEventArgs e)
        {
            ImportFromOutlook();
        }

        private void myGroupList_SendSmsEvent(object sender, SendSmsEventArgs e)
        {
            SendSms(e.Contact);
        }

        /// <summary>
        /// The import menu of btn_Import; SetInterface gives the items the texts their Tag names.
        /// </summary>
        private void InitContextMenu()
        {
            // handlers and sources are parallel arrays matched by index, so a new import format
            // needs an entry in both at the same position; the loop runs over handlers.Length, so
            // a shorter sources array would throw IndexOutOfRangeException. Example: i = 2 pairs
            // ImportFromCsv_Click with the Tag "ContactBaseForm_ImportFromCsv".
            RoutedEventHandler[] handlers = { ImportFromVcard_Click, ImportFromXml_Click, ImportFromCsv_Click, ImportFromExcel_Click, ImportFromSqlite_Click, ImportFromOutlook_Click };
            string[] sources = { "Vcard", "Xml", "Csv", "Excel", "Sqlite", "Outlook" };
            // A fresh menu replaces any earlier one, so calling this again drops the old items
            // instead of adding duplicates.
            btn_Import.ContextMenu = new ContextMenu();
            for (int i = 0; i < handlers.Length; i++)
            {
                MenuItem item = new MenuItem { Tag = "ContactBaseForm_ImportFrom" + sources[i] };
                item.Click += handlers[i];
                btn_Import.ContextMenu.Items.Add(item);
            }
        }
        #region Filter
        private void tvGroup_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // Both sender and args are null here, so txtSearch_TextChanged must not read them; the
            // call only reapplies the current search to the list's new data.
            txtSearch_TextChanged(null, null);
        }
        private void lstAllContact_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            txtSearch_TextChanged(null, null);
        }
        #endregion
        #region Call History
        private void lstCalls_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // SelectionChanged is a bubbling routed event; marking it handled keeps a row
            // selection in the call list from reaching SelectionChanged handlers on ancestors such
            // as an enclosing TabControl.
            e.Handled = true;
        }
        #endregion
        #region Client Service Operate

        #region Delete Contacts
        /// <summary>
        /// Each operation below keeps its own worker, its own inputs and a success flag; all the
        /// success flags that have an initializer start as false.
        /// </summary>
        BackgroundWorker mDeleteContactsWorker = null;
        double mDeleteContactsStep = 0;
        double mDeleteContactsTotal = 0;
        bool mDeleteContactsSuccess = false;
      
        #endregion


        #region Favorite Deal
        BackgroundWorker mFavoriteDealWorker = null;
        bool mFavoriteDealIsStarred;
        bool mFavoriteDealSuccess;
       
        #endregion

        #region MoveToGroup

        BackgroundWorker mMoveToGroupWorker = null;
        bool mMoveToGroupSuccess = false;
       
        #endregion

        #region AddToGroup

        BackgroundWorker mAddToGroupWorker = null;
        bool mAddToGroupSuccess = false;
       
        #endregion

        #region RemoveFromGroup

        BackgroundWorker mRemoveFromGroupWorker = null;
        bool mRemoveFromGroupSuccess = false;
      
        #endregion




        #region ImportFromVcard

        BackgroundWorker mImportFromVcardWorker = null;
        /// <summary>
        /// Starts as an empty array, not null, so reading it before any files are chosen gives zero
        /// entries.
        /// </summary>
        string[] mImportFromVcardFiles = new string[] { };
        bool mImportFromVcardSuccess = false;
       
        #endregion

        #region ToSqlite

        #region FromXml

        BackgroundWorker mImportFromXmlWorker = null;
        string mImportFromXmlFile = "";
        bool mImportFromXmlSuccess = false;
       
        #endregion

        #region ImportFromCsv

        BackgroundWorker mImportFromCsvWorker = null;
        string mImportFromCsvFile = "";
        bool mImportFromCsvSuccess = false;
       
        #endregion

        #region ImportFromExcel

        BackgroundWorker mImportFromExcelWorker = null;
        string mImportFromExcelFile = "";
        bool mImportFromExcelSuccess = false;
       
        #endregion

        #region MergeFromSqlite
        BackgroundWorker mImportFromSqliteWorker = null;
        string mImportFromSqliteFile = "";
        bool mImportFromSqliteSuccess = false;
       
        #endregion


        #endregion


        #region ImportFromOutlook

        BackgroundWorker mImportFromOutlookWorker = null;
        /// <summary>
        /// Nullable, so besides true and false it can hold null, which is its starting value.
        /// </summary>
        bool? mImportFromOutlookSuccess = null;
        /// <summary>
        /// Set while OutLookSelector waits for the user to choose the contacts to import.
        /// </summary>
        bool mImportFromOutlookWaitingSelect = false;
      
        #endregion

        #region ExportToVCard

        /// <summary>
        /// The vCard export keeps a target folder, while the other exports each keep a single
        /// target file next to their worker and success flag.
        /// </summary>
        BackgroundWorker mExportToVcardWorker = null;
        string mExportToVcardFolder = "";
        bool mExportToVcardSuccess = false;
       
        #endregion

        #region ToSqlite

        #region ExportToXml

        BackgroundWorker mExportToXmlWorker = null;
        string mExportToXmlFile = "";
        bool mExportToXmlSuccess = false;
      
        #endregion

        #region ExportToCsv

        BackgroundWorker mExportToCsvWorker = null;
        string mExportToCsvFile = "";
        bool mExportToCsvSuccess = false;
       
        #endregion

        #region ExportToExcel

        BackgroundWorker mExportToExcelWorker = null;
        string mExportToExcelFile = "";
        bool mExportToExcelSuccess = false;
       
        #endregion

        #region ExportToSqlite
        BackgroundWorker mExportToSqliteWorker = null;
        string mExportToSqliteFile = "";
        bool mExportToSqliteSuccess = false;
       
        #endregion
        #endregion


        #region ExportToOutlook

        BackgroundWorker mExportToOutlookWorker = null;
        bool mExportToOutlookSuccess = false;
       
        #endregion

        #endregion

        #region Properties
        double baseFormWidth;
        void CloseOwnerForm()
        {
            // Closes the window that FindOwnerForm returns for this control, not only this view.
            WPFBaseForm.FindOwnerForm(this).Close();
        }
        /// <summary>
        /// The SimpleButton at the top of ContactBaseForm,shows the contact count.
        /// </summary>
        public SimpleButton ContactHeaderButton { get; private set; }

        #endregion
        /// <summary>
        /// The setters are private, so outside code can use the save and cancel buttons, bottom
        /// border and search box but only this class can replace them.
        /// </summary>
        public Button ButtonSave { get; private set; }
        public Button ButtonCancel { get; private set; }
        public Border BottomBorder { get; private set; }
        /// <summary>
        /// the search box of current panel.
        /// </summary>
        public TextBox TxtSearch { get; private set; }
        bool mIsRefresh = false;
        /// <summary>
        /// Reloads through LoadData with true as its one argument.
        /// </summary>
        void ReloadData()
        {
            LoadData(true);
        }
        /// <summary>
        /// Signature of DoRefresh: a sender plus an AddContactParamEventArgs, unlike the plain
        /// EventHandler events above.
        /// </summary>
        public delegate void RefreshDataHandler(object sender, AddContactParamEventArgs e);
    }
}
