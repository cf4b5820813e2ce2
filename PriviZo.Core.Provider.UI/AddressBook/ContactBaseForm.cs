/*
 * Builds the address-book view. The constructor loads the XAML, takes the providers and language
 * service from the framework, sets the texts, and reads the contacts and groups from the
 * IAddressBookProvider. Selecting a contact fills the SMS and call tabs with the records whose
 * SMSHelper.NumberKey equals the contact's. The search box filters the collection views of the
 * list and of each group. Each import path picks a source and hands a read function to Import,
 * which adds the contacts on a BackgroundWorker and reloads when it finishes; other actions are
 * passed to the host through the form's events.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Data.SQLite;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

using WPFUILib;
using Microsoft.Win32;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Provider.CallRecord;
using PriviZo.Core.Provider.Contact;
using PriviZo.Core.Provider.Message;
using PriviZo.SDK.Utility;
using LanguageResources = Language.Resources;
namespace PriviZo.Core.Provider.UI.AddressBook
{
    public partial class ContactBaseForm : UserControl
    {
        /// <summary>
        /// The framework passed to the constructor; the three providers and the language service
        /// are fetched from it once there and kept in the fields below.
        /// </summary>
        IApplication mApplication;
        IAddressBookProvider mAddressBookProvider;
        ISMSProvider mSMSProvider;
        ICallRecordProvider mCallRecordProvider;
        LanguageService mLanguageService;
        /// <summary>
        /// LoadData replaces this with a new collection each time, and a new collection gets its
        /// own default view, which starts without the search filter.
        /// </summary>
        Contacts mContacts = new Contacts();
        List<ContactGroup> mGroups = new List<ContactGroup>();

        /// <summary>
        /// Raised with the contact to send an SMS to; the caller opens its message window.
        /// </summary>
        public event EventHandler<SendSmsEventArgs> SendSmsEvent;

        /// <summary>
        /// The caller hands in the framework: the contacts come from its IAddressBookProvider, their
        /// messages and calls from its ISMSProvider and ICallRecordProvider, the texts follow its LanguageService.
        /// </summary>
        public ContactBaseForm(IApplication application)
        {
            // Must run first, because the element fields that SetInterface and LoadData write to
            // stay null until it fills them.
            InitializeComponent();
            InitContextMenu();
            mApplication = application;
            mAddressBookProvider = mApplication.GetProvider<IAddressBookProvider>();
            mSMSProvider = mApplication.GetProvider<ISMSProvider>();
            mCallRecordProvider = mApplication.GetProvider<ICallRecordProvider>();
            // Fetched before SetInterface, which reads its Culture.
            mLanguageService = mApplication.GetService<LanguageService>();
            mLanguageService.LanguageChanged += ContactBaseForm_LanguageChanged;
            SetInterface();
            LoadData(false);
        }

        /// <summary>
        /// Loads AddressBook/ContactBaseForm.xaml, puts each named element into the field of its
        /// name and joins the handlers.
        /// </summary>
        private void InitializeComponent()
        {
            Grid root = (Grid)System.Windows.Application.LoadComponent(new Uri("/PriviZo.Core.Provider.UI;component/AddressBook/ContactBaseForm.xaml", UriKind.Relative));
            foreach (FieldInfo field in typeof(ContactBaseForm).GetFields(BindingFlags.Instance | BindingFlags.NonPublic))
            {
                object element = root.FindName(field.Name);
                if (element != null && field.FieldType.IsInstanceOfType(element))
                    field.SetValue(this, element);
            }
            arrowColumn = root.ColumnDefinitions[1];
            rightGridColumn = root.ColumnDefinitions[2];
            typeCln = ((GridView)lstCalls.View).Columns[0];
            Content = root;
            ContactHeaderButton = btn_AllContactFilter;
            ButtonSave = btnSave;
            ButtonCancel = btnCancel;
            BottomBorder = pnlSaveButton;
            TxtSearch = (TextBox)root.FindName("txtSearch");
            _rightPanelWidth = rightGridColumn.Width;
            _isShowRightPanel = true;

            tabLeft.SelectionChanged += tabLeft_SelectionChanged;
            lstAllContact.SendSmsEvent += lstAllContact_SendSmsEvent;
            myGroupList.SendSmsEvent += myGroupList_SendSmsEvent;
            lstAllContact.DataContextChanged += lstAllContact_DataContextChanged;
            myGroupList.DataContextChanged += tvGroup_DataContextChanged;
            lstCalls.SelectionChanged += lstCalls_SelectionChanged;
            TxtSearch.TextChanged += txtSearch_TextChanged;
            lstAllContact.SelectionChanged += delegate { ShowSmsAndCalls(); if (SelectChanged != null) SelectChanged(this, EventArgs.Empty); };
            lstAllContact.DeleteContactKeyDown += delegate { DeleteContacts(); };
            btn_Delete.Command += delegate { DeleteContacts(); };
            btn_Export.Command += delegate { Export(); };
            myGroupList.SelectionChanged += delegate { if (GroupChanged != null) GroupChanged(this, EventArgs.Empty); };
            btn_Add.Command += delegate { if (NewContact != null) NewContact(this, EventArgs.Empty); };
            btn_Refresh.Command += delegate { ReloadData(); };
            btn_Import.Command += delegate { btn_Import.ContextMenu.PlacementTarget = btn_Import; btn_Import.ContextMenu.IsOpen = true; };
            btnSyncPhone.Command += delegate { if (SyncToPhone != null) SyncToPhone(this, EventArgs.Empty); };
            btnSave.Click += delegate { if (ContactSave != null) ContactSave(this, EventArgs.Empty); };
            btnCancel.Click += delegate { if (Cancel != null) Cancel(this, EventArgs.Empty); };
            btnSendSMS.Click += delegate { SendSms(lstAllContact.lstContact.SelectedItem as Contact); };
            btnSendsms.Click += delegate { SendSms(lstAllContact.lstContact.SelectedItem as Contact); };
            btnHydeRight.Click += delegate { ShowRightPanel(btnHydeRight.IsChecked != true); };
        }

        private void ShowRightPanel(bool show)
        {
            // Returning early when nothing changes keeps a second hide from overwriting the saved
            // width with the collapsed 0.
            if (show == _isShowRightPanel)
                return;
            _isShowRightPanel = show;
            // The width is saved only when hiding, so the next show restores it; for example, a
            // 300-pixel panel goes to 0 and comes back at 300.
            if (!show)
                _rightPanelWidth = rightGridColumn.Width;
            rightGridColumn.Width = show ? _rightPanelWidth : new GridLength(0);
            rightGrid.Visibility = show ? Visibility.Visible : Visibility.Collapsed;
        }

        /// <summary>
        /// Reads the contacts and groups from the phone, fills each group's members and shows both.
        /// </summary>
        private void LoadData(bool isRefresh)
        {
            mIsRefresh = isRefresh;
            mContacts = new Contacts();
            foreach (Contact contact in mAddressBookProvider.GetContacts())
                mContacts.Add(contact);
            mGroups = mAddressBookProvider.GetGroups();
            // Group runs only after both lists are read, because it links contacts into the
            // groups.
            ContactHelper.Group(mContacts, mGroups);
            // Assigning a new object raises DataContextChanged on both lists, which runs the
            // handlers joined in InitializeComponent.
            lstAllContact.DataContext = mContacts;
            myGroupList.DataContext = mGroups;
            if (ContactLoadCompeted != null)
                ContactLoadCompeted(this, EventArgs.Empty);
        }

        /// <summary>
        /// Shows only the contacts whose name or number holds the search text, in the list and in
        /// every group; also called with nulls when the data changes.
        /// </summary>
        private void txtSearch_TextChanged(object sender, TextChangedEventArgs e)
        {
            // The text is read from TxtSearch, not from the arguments, so the null call from
            // SetInterface works; after Trim, a keyword of spaces acts as empty.
            string keyword = TxtSearch.Text.Trim();
            // One predicate serves the main view and every group view; it captures keyword, so
            // each change builds a new one.
            Predicate<object> filter = item => ContactHelper.Match((Contact)item, keyword);
            // GetDefaultView returns the single view WPF keeps for this collection, so a list
            // bound straight to mContacts shows the filter.
            ICollectionView view = CollectionViewSource.GetDefaultView(mContacts);
            view.Filter = filter;
            foreach (ContactGroup group in mGroups)
                CollectionViewSource.GetDefaultView(group.Contacts).Filter = filter;
            // Counting enumerates the filtered view; for example, 120 contacts with 8 matches sets
            // the button to 8 and gives the label 8 and 120.
            int shown = view.Cast<object>().Count();
            btn_AllContactFilter.Content = shown;
            // This shows the number of groups, not the number of matching members.
            btn_MyGroupFilter.Content = mGroups.Count;
            lblContactCount.Text = string.Format(LanguageResources.ContactBaseForm_ContactCount, shown, mContacts.Count);
        }

        /// <summary>
        /// The selected contact's messages (oldest first) and calls (newest first), matched by number.
        /// </summary>
        private void ShowSmsAndCalls()
        {
            Contact contact = lstAllContact.lstContact.SelectedItem as Contact;
            // No selection, or a number whose key is empty, gives an empty key; both queries are
            // then skipped and both tabs get empty lists.
            string key = contact == null ? string.Empty : SMSHelper.NumberKey(contact.Number);
            List<SMS> messages = key.Length == 0 ? new List<SMS>()
                : mSMSProvider.GetSMS().Where(s => SMSHelper.NumberKey(s.Number) == key).OrderBy(s => s.Time).ToList();
            smsRichList.ItemsSource = messages;
            emptySmsGrid.Visibility = messages.Count == 0 ? Visibility.Visible : Visibility.Collapsed;
            _ViewModelCollection = new ObservableCollection<CallHistoryItemViewModel>(key.Length == 0 ? new List<CallHistoryItemViewModel>()
                : mCallRecordProvider.GetCallRecords().Where(r => SMSHelper.NumberKey(r.Number) == key).OrderByDescending(r => r.StartTime).Select(r => new CallHistoryItemViewModel(r, string.Empty)));
            lstCalls.ItemsSource = _ViewModelCollection;
        }

        private List<Contact> SelectedContacts()
        {
            // Cast throws if a selected item is not a Contact.
            return lstAllContact.lstContact.SelectedItems.Cast<Contact>().ToList();
        }

        /// <summary>
        /// Deletes the selected contacts from the phone and reads the contacts again.
        /// </summary>
        private void DeleteContacts()
        {
            List<Contact> contacts = SelectedContacts();
            if (contacts.Count == 0)
                return;
            foreach (Contact contact in contacts)
                mAddressBookProvider.DeleteContact(contact);
            // The list is reloaded once after the loop, so it shows whatever the phone kept.
            ReloadData();
        }

        /// <summary>
        /// Writes the selected contacts (all where none is selected) in the format chosen in
        /// ExportTypeSelector, which offers the formats that the import reads back.
        /// </summary>
        private void Export()
        {
            List<Contact> contacts = SelectedContacts();
            if (contacts.Count == 0)
                contacts = mContacts.ToList();
            ExportTypeSelector selector = new ExportTypeSelector(ExportType.VCard | ExportType.Xml | ExportType.Csv, ExportType.VCard) { Description = LanguageResources.ToolBar_Export };
            // The save dialog waits until the selector window has closed.
            selector.Closed += delegate
            {
                // Any choice other than VCard or Xml, including None, gets the CSV filter; the
                // check below stops None.
                string filter = selector.ExportType == ExportType.VCard ? "vCard (*.vcf)|*.vcf" : selector.ExportType == ExportType.Xml ? "XML (*.xml)|*.xml" : "CSV (*.csv)|*.csv";
                SaveFileDialog dialog = new SaveFileDialog { Filter = filter };
                // Cancelling either the selector or the save dialog writes nothing.
                if (selector.ExportType != ExportType.None && dialog.ShowDialog() == true)
                    ContactHelper.Export(contacts, selector.ExportType, dialog.FileName);
            };
        }

        private void SendSms(Contact contact)
        {
            // Nothing is raised when there is no selection or no subscriber.
            if (contact != null && SendSmsEvent != null)
                SendSmsEvent(this, new SendSmsEventArgs(contact));
        }

        private void SetInterface()
        {
            // Set first, so that every resource lookup below uses the service's language.
            LanguageResources.Culture = mLanguageService.Culture;
            tabPageAllContact_HeaderText.Text = LanguageResources.ContactBaseForm_AllContact;
            tabPageMyGroup_HeaderText.Text = LanguageResources.ContactBaseForm_MyGroup;
            tabPageEdit_HeaderText.Text = LanguageResources.ToolBar_Edit;
            tabPageSms_HeaderText.Text = LanguageResources.ContactBaseForm_Sms;
            tabPageCalls_HeaderText.Text = LanguageResources.ContactBaseForm_Calls;
            btn_Add.Content = LanguageResources.ContactBaseForm_Add;
            btn_Delete.Content = LanguageResources.ToolBar_Delete;
            btn_Refresh.Content = LanguageResources.ToolBar_Refresh;
            btn_Import.Content = LanguageResources.ToolBar_Import;
            btn_Export.Content = LanguageResources.ToolBar_Export;
            btnSyncPhone.Content = LanguageResources.ContactBaseForm_SyncPhone;
            btnSendSMS.Content = btnSendsms.Content = LanguageResources.ContactBaseForm_SendSms;
            btnSave.Content = LanguageResources.ContactBaseForm_Save;
            btnCancel.Content = LanguageResources.ContactBaseForm_Cancel;
            // Each import menu item holds its resource key in Tag; a Tag that is not a string
            // throws on the cast.
            foreach (MenuItem item in btn_Import.ContextMenu.Items)
                item.Header = LanguageResources.ResourceManager.GetString((string)item.Tag, LanguageResources.Culture);
            // Called with nulls to refresh the counts label, whose format text has just changed
            // language.
            txtSearch_TextChanged(null, null);
        }

        #region Import

        private void ImportFromVcard()
        {
            OpenFileDialog dialog = new OpenFileDialog { Filter = "vCard (*.vcf)|*.vcf", Multiselect = true };
            if (dialog.ShowDialog() != true)
                return;
            // Kept in a field that the read delegate uses on the worker thread, so several chosen
            // .vcf files are read into one list and added in one pass.
            mImportFromVcardFiles = dialog.FileNames;
            mImportFromVcardWorker = Import(delegate
            {
                List<Contact> contacts = new List<Contact>();
                foreach (string file in mImportFromVcardFiles)
                    contacts.AddRange(ContactHelper.ReadVcard(file));
                return contacts;
            }, success => mImportFromVcardSuccess = success);
        }

        private void ImportFromXml()
        {
            mImportFromXmlFile = ChooseFile("XML (*.xml)|*.xml");
            // ChooseFile returns null on cancel, and then no worker starts.
            if (mImportFromXmlFile != null)
                mImportFromXmlWorker = Import(() => ContactHelper.ReadXml(mImportFromXmlFile), success => mImportFromXmlSuccess = success);
        }

        private void ImportFromCsv()
        {
            mImportFromCsvFile = ChooseFile("CSV (*.csv)|*.csv");
            if (mImportFromCsvFile != null)
                mImportFromCsvWorker = Import(() => ContactHelper.ReadCsv(mImportFromCsvFile), success => mImportFromCsvSuccess = success);
        }

        private void ImportFromExcel()
        {
            mImportFromExcelFile = ChooseFile("Excel (*.xls;*.xlsx)|*.xls;*.xlsx");
            // ReadExcel runs on the worker thread inside Import, so a read failure reaches
            // RunWorkerCompleted as e.Error.
            if (mImportFromExcelFile != null)
                mImportFromExcelWorker = Import(() => ContactHelper.ReadExcel(mImportFromExcelFile), success => mImportFromExcelSuccess = success);
        }

        /// <summary>
        /// A SQLite file with a Contact table (Name, Number, Category columns), read through SQLiteClass.
        /// </summary>
        private void ImportFromSqlite()
        {
            // The last filter entry lets any file be chosen.
            mImportFromSqliteFile = ChooseFile("SQLite (*.db;*.sqlite)|*.db;*.sqlite|*.*|*.*");
            if (mImportFromSqliteFile == null)
                return;
            mImportFromSqliteWorker = Import(delegate
            {
                string error = string.Empty;
                DataTable table;
                using (SQLiteConnection connection = SQLiteClass.GetSQLiteConnectionFromFile(mImportFromSqliteFile))
                    table = SQLiteClass.ExecuteSQL("SELECT * FROM Contact", connection, ref error);
                // ExecuteSQL signals failure by returning null and filling error; throwing here
                // makes Import report a failed import.
                if (table == null)
                    throw new InvalidOperationException(error);
                // The first row holds the column names, followed by one string row per record;
                // DBNull converts to an empty string, so a contact without a Category gives an
                // empty cell.
                List<string[]> rows = new List<string[]> { table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray() };
                foreach (DataRow row in table.Rows)
                    rows.Add(row.ItemArray.Select(value => Convert.ToString(value)).ToArray());
                return ContactHelper.ReadTable(rows);
            }, success => mImportFromSqliteSuccess = success);
        }

        /// <summary>
        /// Reads Outlook's contacts, lets the user choose in OutLookSelector, then adds the chosen ones.
        /// </summary>
        private void ImportFromOutlook()
        {
            List<Contact> contacts;
            try
            {
                contacts = ContactHelper.ReadOutlook();
            }
            catch (Exception)
            {
                // No Outlook here.
                mImportFromOutlookSuccess = false;
                MessageBox.Show(LanguageResources.ContactBaseForm_ImportFailed);
                return;
            }
            OutLookSelector selector = new OutLookSelector(contacts) { Owner = WPFBaseForm.FindOwnerForm(this) };
            mImportFromOutlookWaitingSelect = true;
            // This blocks until the selector closes, and Owner keeps it above this form's window.
            bool? chosen = selector.ShowDialog();
            mImportFromOutlookWaitingSelect = false;
            // Closing without confirming leaves mImportFromOutlookSuccess unchanged.
            if (chosen != true)
                return;
            List<Contact> selected = selector.SelectedContacts;
            // Null marks the import as running until done sets true or false.
            mImportFromOutlookSuccess = null;
            // The list is already read, so only the adding runs in the background.
            mImportFromOutlookWorker = Import(() => selected, success => mImportFromOutlookSuccess = success);
        }

        private static string ChooseFile(string filter)
        {
            OpenFileDialog dialog = new OpenFileDialog { Filter = filter };
            // ShowDialog returns a nullable bool, so cancelling or closing the dialog gives null.
            return dialog.ShowDialog() == true ? dialog.FileName : null;
        }

        /// <summary>
        /// Reads the contacts and adds them to the phone in the background; then reports, reloads
        /// and hands the added contacts to DoRefresh. Success: read, and every contact added.
        /// </summary>
        private BackgroundWorker Import(Func<List<Contact>> read, Action<bool> done)
        {
            // Filled on the worker thread and read in RunWorkerCompleted, which runs only after
            // DoWork has finished.
            List<Contact> added = new List<Contact>();
            BackgroundWorker worker = new BackgroundWorker();
            worker.DoWork += (sender, e) =>
            {
                bool success = true;
                foreach (Contact contact in read())
                {
                    // One failed add marks the import failed but the loop goes on; for example, if
                    // 10 are read and 9 added, success is false yet DoRefresh still gets the 9.
                    if (mAddressBookProvider.AddContact(contact))
                        added.Add(contact);
                    else
                        success = false;
                }
                e.Result = success;
            };
            worker.RunWorkerCompleted += (sender, e) =>
            {
                // e.Error is checked first because reading e.Result after DoWork has thrown raises
                // an exception.
                bool success = e.Error == null && (bool)e.Result;
                done(success);
                MessageBox.Show(success ? string.Format(LanguageResources.ContactBaseForm_ImportSucceeded, added.Count) : LanguageResources.ContactBaseForm_ImportFailed);
                // This runs after the message box is closed, since MessageBox.Show blocks.
                ReloadData();
                if (added.Count > 0 && DoRefresh != null)
                    DoRefresh(this, new AddContactParamEventArgs(added));
            };
            worker.RunWorkerAsync();
            return worker;
        }

        #endregion
    }
}
