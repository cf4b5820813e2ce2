/*
 * Shows the phone's call log in lstInfo and acts on it. The constructor wires the buttons, the
 * type list and a half-second search timer, and the first Loaded event reads the log on a
 * BackgroundWorker. LoadData fills mAllItems, newest first, looking up each number's location
 * once. ShowItems filters that list by the chosen call type and keyword into _ViewModelCollection,
 * which Export falls back to. _SuspendRefresh stays set while a read runs, so loads and deletes
 * are skipped until it finishes, and Write saves rows as DataTable XML with its schema.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Provider.Backup;
using PriviZo.Core.Provider.CallRecord;
using WPFUILib;
using LanguageResources = Language.Resources;
namespace PriviZo.Core.Provider.UI
{
    public partial class CallHistoryControl : UserControl
    {
        private IApplication mApplication;
        private ICallRecordProvider mCallRecordProvider;
        private LanguageService mLanguageService;
        private List<CallHistoryItemViewModel> mAllItems;

        /// <summary>
        /// The caller hands in the framework: the call log comes from its ICallRecordProvider and
        /// is read once the control is shown.
        /// </summary>
        public CallHistoryControl(IApplication application)
            : this()
        {
            mApplication = application;
            mCallRecordProvider = mApplication.GetProvider<ICallRecordProvider>();
            mLanguageService = mApplication.GetService<LanguageService>();
            // Each language change re-runs SetInterface, which sets every caption again from the
            // resources of the new culture.
            mLanguageService.LanguageChanged += delegate { SetInterface(); };

            // The menu item must exist before SetInterface runs at the end of the constructor,
            // because SetInterface writes its Header.
            _ExportMenuItem = new MenuItem();
            _ExportMenuItem.Click += delegate { Export(); };
            _ItemListRightMenu = new ContextMenu();
            _ItemListRightMenu.Items.Add(_ExportMenuItem);
            lstInfo.ContextMenu = _ItemListRightMenu;
            // Extended selection lets several rows be chosen; SendSms, Delete and Export act on
            // all of them, AddContact only on the first.
            lstInfo.SelectionMode = SelectionMode.Extended;

            btnAdd.Command += delegate { AddContact(); };
            btnSms.Command += delegate { SendSms(); };
            btnDel.Command += delegate { Delete(); };
            btnExport.Command += delegate { Export(); };
            btnRefresh.Command += delegate { ReloadData(); };
            btnSyc.Command += delegate { Sync(); };
            lbType.SelectionChanged += delegate { ShowItems(); };

            // AutoReset is false, so each Start fires Elapsed once; Search restarts it on every
            // call, so only the last keystroke within 500 ms triggers a filter.
            _LazyFilterTimer = new System.Timers.Timer(500) { AutoReset = false };
            // System.Timers.Timer raises Elapsed off the UI thread, so ShowItems, which touches
            // controls, is queued onto the Dispatcher.
            _LazyFilterTimer.Elapsed += delegate { Dispatcher.BeginInvoke(new Action(ShowItems)); };
            Loaded += delegate
            {
                // Looked up on Loaded, when the control sits in its window's visual tree.
                _OwnerForm = WPFBaseForm.FindOwnerForm(this);
                btnSyc.Visibility = SyncButtonVisible ? Visibility.Visible : Visibility.Collapsed;
                // mAllItems is null only until the first successful read, so later Loaded events
                // show the cached calls instead of reading the phone again.
                if (mAllItems == null)
                    LoadData(false);
            };
            SetInterface();
        }

        /// <summary>
        /// Filters the calls by name, number or location, half a second after the last keystroke.
        /// </summary>
        public void Search(string keyword)
        {
            _CurrentKeyword = keyword;
            // Stop then Start resets the countdown: typing "13" and then "138" 200 ms apart gives
            // one ShowItems, 500 ms after the second.
            _LazyFilterTimer.Stop();
            _LazyFilterTimer.Start();
        }

        private void SetInterface()
        {
            LanguageResources.Culture = mLanguageService.Culture;
            // The resource holds the weekday names as one comma-separated string, split here into
            // the array the converter indexes.
            DateTimeConverter.weekDays = LanguageResources.SMS_WeekDays.Split(',');
            btnAdd.Content = LanguageResources.SMS_AddContact;
            btnSms.Content = LanguageResources.CallHistory_Sms;
            btnDel.Content = LanguageResources.SMS_Delete;
            btnExport.Content = _ExportMenuItem.Header = LanguageResources.SMS_Export;
            btnRefresh.Content = LanguageResources.SMS_Refresh;
            btnSyc.Content = LanguageResources.SMS_Sync;
            lbiTypeAll.Content = LanguageResources.CallHistory_All;
            lbiTypeInAccept.Content = LanguageResources.CallHistory_InAccept;
            lbiTypeInMissed.Content = LanguageResources.CallHistory_InMissed;
            lbiTypeOutAccept.Content = LanguageResources.CallHistory_OutAccept;
            lbiTypeOutMissed.Content = LanguageResources.CallHistory_OutMissed;
            colHeaderName.Header = LanguageResources.SMS_Name;
            colHeaderStartTime.Header = LanguageResources.CallHistory_StartTime;
            colHeaderDuration.Header = LanguageResources.CallHistory_Duration;
            colHeaderNumber.Header = LanguageResources.SMS_Number;
            colHeaderLocation.Header = LanguageResources.CallHistory_Location;
            lblTotAll.Text = LanguageResources.CallHistory_TotAll;
            lblTotIn.Text = LanguageResources.CallHistory_TotIn;
            lblTotOut.Text = LanguageResources.CallHistory_TotOut;
            // Keeps the category label in step with the new language; with nothing selected it is
            // left as it was.
            if (lbType.SelectedItem != null)
                lblCategory.Text = (string)((ListBoxItem)lbType.SelectedItem).Content;
        }

        /// <summary>
        /// reload reads the phone's call log again (with each number's location); otherwise the
        /// calls already read are shown again.
        /// </summary>
        private void LoadData(bool reload)
        {
            // While a read runs, further calls return at once, so two workers never run together
            // and extra refresh requests are dropped.
            if (_SuspendRefresh)
                return;
            if (!reload && mAllItems != null)
            {
                ShowItems();
                return;
            }
            // Set before the worker starts and cleared only in its completion handler.
            _SuspendRefresh = true;
            BackgroundWorker worker = new BackgroundWorker();
            worker.DoWork += delegate(object sender, DoWorkEventArgs e)
            {
                List<CallRecordInfo> records = mCallRecordProvider.GetCallRecords();
                Dictionary<string, string> locations = new Dictionary<string, string>();
                // The dictionary caches one location per distinct non-null number: ten records
                // from three numbers make three GetLocation calls.
                foreach (CallRecordInfo record in records)
                    if (record.Number != null && !locations.ContainsKey(record.Number))
                        locations[record.Number] = (string)LocationToStringConverter.Instance.Convert(
                            mCallRecordProvider.GetLocation(record.Number), typeof(string), null, CultureInfo.CurrentCulture);
                // e.Result holds one object, so both results travel in an array and are unpacked
                // in the same order on completion.
                e.Result = new object[] { records, locations };
            };
            worker.RunWorkerCompleted += delegate(object sender, RunWorkerCompletedEventArgs e)
            {
                // Cleared before the error check, so a failed read does not block later loads.
                _SuspendRefresh = false;
                if (e.Error != null)
                {
                    // On error mAllItems keeps its previous value, which is null after a failed
                    // first read, and the list is left as it was.
                    MessageBox.Show(e.Error.Message, LanguageResources.CallHistory_Title);
                    return;
                }
                List<CallRecordInfo> records = (List<CallRecordInfo>)((object[])e.Result)[0];
                Dictionary<string, string> locations = (Dictionary<string, string>)((object[])e.Result)[1];
                // Every non-null number was added to locations in DoWork, so the lookup cannot
                // miss; records without a number get an empty location.
                mAllItems = records.OrderByDescending(r => r.StartTime)
                    .Select(r => new CallHistoryItemViewModel(r, r.Number != null ? locations[r.Number] : string.Empty)).ToList();
                ShowItems();
            };
            worker.RunWorkerAsync();
        }

        /// <summary>
        /// Lists the calls of the chosen type that match the keyword and counts all, incoming and
        /// outgoing calls of the log.
        /// </summary>
        private void ShowItems()
        {
            if (mAllItems == null)
                return;
            ListBoxItem selected = lbType.SelectedItem as ListBoxItem;
            lblCategory.Text = selected == null ? string.Empty : (string)selected.Content;
            // A selection that is none of the four typed items, such as the all item, or no
            // selection at all, gives null, which means no type filter.
            CallType? type = selected == lbiTypeInAccept ? CallType.InAccept : selected == lbiTypeInMissed ? CallType.InMissed
                : selected == lbiTypeOutAccept ? CallType.OutAccept : selected == lbiTypeOutMissed ? CallType.OutMissed : (CallType?)null;
            string keyword = _CurrentKeyword ?? string.Empty;
            // An empty keyword matches any row with at least one non-null name, number or
            // location, since IndexOf of an empty string returns 0.
            _ViewModelCollection = new ObservableCollection<CallHistoryItemViewModel>(mAllItems.Where(i =>
                (type == null || i.Record.Type == type)
                && new[] { i.Name, i.Number, i.Location }.Any(t => t != null && t.IndexOf(keyword, StringComparison.CurrentCultureIgnoreCase) >= 0)));
            lstInfo.ItemsSource = _ViewModelCollection;
            // Totals count the whole log, not the filtered rows, and every type other than the two
            // incoming ones counts as outgoing: 12 calls with 5 incoming show 12, 5 and 7.
            int incoming = mAllItems.Count(i => i.Record.Type == CallType.InAccept || i.Record.Type == CallType.InMissed);
            txtTotAll.Text = mAllItems.Count.ToString();
            txtTotIn.Text = incoming.ToString();
            txtTotOut.Text = (mAllItems.Count - incoming).ToString();
        }

        private List<CallHistoryItemViewModel> SelectedItems()
        {
            return lstInfo.SelectedItems.Cast<CallHistoryItemViewModel>().ToList();
        }

        private void AddContact()
        {
            CallHistoryItemViewModel item = SelectedItems().FirstOrDefault();
            if (item == null)
                return;
            SMSHelper.ShowForm(this, new SaveAsContact(mApplication) { PhoneNumber = item.Number }, LanguageResources.SMS_AddContact);
        }

        /// <summary>
        /// Opens the compose form with the chosen callers as the receivers.
        /// </summary>
        private void SendSms()
        {
            // Distinct adds a number that appears in several selected calls only once.
            List<string> numbers = SelectedItems().Select(i => i.Number).Distinct().ToList();
            if (numbers.Count == 0)
                return;
            SMSChatControl chat = new SMSChatControl(mApplication);
            chat.AddJoinContact(numbers);
            SMSHelper.ShowForm(this, chat, LanguageResources.SMS_New);
        }

        private void Delete()
        {
            List<CallHistoryItemViewModel> items = SelectedItems();
            // The confirmation is shown only when rows are selected and no read is running.
            if (items.Count == 0 || _SuspendRefresh
                || MessageBox.Show(string.Format(LanguageResources.CallHistory_DeleteConfirm, items.Count), LanguageResources.CallHistory_Title, MessageBoxButton.YesNo) != MessageBoxResult.Yes)
                return;
            // Count calls DeleteCallRecord on every item, going on past failures, and tallies the
            // false results.
            int failed = items.Count(i => !mCallRecordProvider.DeleteCallRecord(i.Record));
            if (failed > 0)
                MessageBox.Show(string.Format(LanguageResources.CallHistory_DeleteFailed, failed), LanguageResources.CallHistory_Title);
            ReloadData();
        }

        /// <summary>
        /// Writes the chosen calls (all listed where none is chosen) to an XML file.
        /// </summary>
        private void Export()
        {
            List<CallHistoryItemViewModel> items = SelectedItems();
            // With nothing selected, the rows currently listed after filtering are exported;
            // before the first load the list stays empty and the method returns without a dialog.
            if (items.Count == 0 && _ViewModelCollection != null)
                items = _ViewModelCollection.ToList();
            SaveFileDialog dialog = new SaveFileDialog { Filter = "XML (*.xml)|*.xml", FileName = "CallRecord.xml" };
            if (items.Count == 0 || dialog.ShowDialog() != true)
                return;
            Write(items, dialog.FileName);
            MessageBox.Show(LanguageResources.CallHistory_Exported, LanguageResources.CallHistory_Title);
        }

        /// <summary>
        /// Backs the whole call log up to the backup folder.
        /// </summary>
        private void Sync()
        {
            if (mAllItems == null)
                return;
            // The timestamp runs to the second, so separate syncs normally write separate files.
            string file = Path.Combine(mApplication.GetProvider<IBackupProvider>().DefaultBackupFolder,
                "CallRecord_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xml");
            Write(mAllItems, file);
            MessageBox.Show(string.Format(LanguageResources.CallHistory_Synced, file), LanguageResources.CallHistory_Title);
        }

        private static void Write(IEnumerable<CallHistoryItemViewModel> items, string file)
        {
            DataTable table = new DataTable("CallRecord");
            table.Columns.Add("Type", typeof(string));
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Number", typeof(string));
            table.Columns.Add("StartTime", typeof(DateTime));
            table.Columns.Add("Duration", typeof(int));
            table.Columns.Add("Location", typeof(string));
            foreach (CallHistoryItemViewModel item in items)
                table.Rows.Add(item.Record.Type.ToString(), item.Record.Name, item.Number, item.Record.StartTime, item.Record.Duration, item.Location);
            // WriteSchema puts the column types into the file, so a later ReadXml restores them
            // rather than reading every column as text.
            table.WriteXml(file, XmlWriteMode.WriteSchema);
        }
    }
}
