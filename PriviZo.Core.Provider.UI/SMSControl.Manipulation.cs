/*
 * Lists the phone's messages, grouped by contact or by folder, and runs the operations on them.
 * The framework passed to the constructor supplies the providers; LoadData reads the phone on a
 * BackgroundWorker, and the completion handler stores the list in mlstSMS and calls BindData.
 * BindData builds the contact and folder items from the messages that match mCurrentKeyword, and
 * ShowSMS fills the message list for the chosen item. Delete and import share one worker pattern
 * through Run and CreateWorker. Export and backup run on their own threads. _operationType marks
 * the running operation and goes back to Normal when it ends.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Win32;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Provider.Backup;
using PriviZo.Core.Provider.Contact;
using PriviZo.Core.Provider.Message;
using PriviZo.Core.Provider.UI.Common;
using PriviZo.Core.Provider.UI.ProgressReporter;
using WPFUILib;
using LanguageResources = Language.Resources;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSControl
    {
        /// <summary>
        /// The framework this control was built with; it is passed on to the compose, reply and
        /// save-contact forms and used by Sync to reach the backup provider.
        /// </summary>
        private IApplication mApplication;
        private LanguageService mLanguageService;
        private IService mLogService;
        private IService _DeviceService;
        private ISMSProvider mSMSProvider;
        private IAddressBookProvider mAddressBookProvider;
        private IProgressReporter mProgressReporter;
        /// <summary>
        /// Null until the first load completes; BindData and CurrentSMS treat null as "nothing to
        /// show".
        /// </summary>
        private List<SMS> mlstSMS;
        /// <summary>
        /// Starts empty so BindData and Import have a folder list before the first load has read
        /// the phone's folders.
        /// </summary>
        private List<SMSFolder> mlstSMSFolder = new List<SMSFolder>();
        /// <summary>
        /// Set by Edit, read by EditSubmit and cleared by EndEdit.
        /// </summary>
        private SMS mEditingSMS;

        /// <summary>
        /// The caller hands in the framework: the messages come from its ISMSProvider, the names
        /// from its IAddressBookProvider.
        /// </summary>
        public SMSControl(IApplication application)
            : this()
        {
            // The parameterless constructor has already run here, so the named elements and
            // context menus exist.
            mApplication = application;
            mSMSProvider = mApplication.GetProvider<ISMSProvider>();
            mAddressBookProvider = mApplication.GetProvider<IAddressBookProvider>();
            mLanguageService = mApplication.GetService<LanguageService>();
            // Each language change relabels every control through SetInterface.
            mLanguageService.LanguageChanged += delegate { SetInterface(); };

            // The loading worker has no progress reporting, unlike the two workers CreateWorker
            // makes.
            mLoadingBackgroundWorker = new BackgroundWorker();
            mLoadingBackgroundWorker.DoWork += mLoadingBackgroundWorker_DoWork;
            mLoadingBackgroundWorker.RunWorkerCompleted += mLoadingBackgroundWorker_RunWorkerCompleted;
            mDeleteBackgroundWorker = CreateWorker(mDeleteBackgroundWorker_DoWork);
            mImportBackgroundWorker = CreateWorker(mImportBackgroundWorker_DoWork);

            // Passing null for both the numbers and the text opens an empty compose form.
            btn_Add.Command += delegate { ShowChat(null, null); };
            btn_Refresh.Command += delegate { ReloadData(); };
            btn_Import.Command += delegate { Import(); };
            btn_Export.Command += delegate { Export(); };
            btn_AddContact.Command += delegate { AddContact(); };
            btn_Sync.Command += delegate { Sync(); };
            btn_SMSReply.Click += mniSMSReply_Click;
            btn_SMSTransmit.Click += mniSMSTranmit_Click;
            btn_SMSDelete.Click += mniSMSDelete_Click;
            btn_SMSEdit.Click += delegate { Edit(); };
            button_EditSubmit.Click += delegate { EditSubmit(); };
            button_EditCancel.Click += delegate { EndEdit(); };
            // SelectionChanged is a bubbling routed event, so a selection change in a list inside
            // the tab control also arrives here; only a change of the tab itself switches the
            // view.
            tctlType.SelectionChanged += delegate(object sender, SelectionChangedEventArgs e) { if (e.Source == tctlType) ShowSMS(); };
            smsContactList.SelectionChanged += delegate { ShowSMS(); };
            smsFolderList.SelectionChanged += delegate { ShowSMS(); };
            // OwnerForm stays null until the control is loaded; the progress forms are shown over
            // it.
            Loaded += delegate { _OwnerForm = WPFBaseForm.FindOwnerForm(this); };
            // The labels are set once here, and again on every language change.
            SetInterface();
        }

        /// <summary>
        /// Filters the messages by keyword (content, number or name); empty shows them all.
        /// </summary>
        public void Search(string keyword)
        {
            // BindData filters by mCurrentKeyword, so the keyword must be stored before it is
            // called.
            _operationType = SMSOperationType.Search;
            // A null keyword becomes empty, and SMSHelper.Match lets every message through for an
            // empty keyword.
            mCurrentKeyword = keyword ?? string.Empty;
            BindData();
        }

        private void SetInterface()
        {
            // The resources must switch culture first, or the strings below would come in the old
            // language.
            LanguageResources.Culture = mLanguageService.Culture;
            // The resource holds the weekday names separated by commas; the converter uses them
            // when it formats the message times.
            DateTimeConverter.weekDays = LanguageResources.SMS_WeekDays.Split(',');
            tbiContact.Header = LanguageResources.SMS_ByContact;
            tbiNormal.Header = LanguageResources.SMS_ByFolder;
            btn_Add.Content = LanguageResources.SMS_New;
            btn_Refresh.Content = LanguageResources.SMS_Refresh;
            btn_Import.Content = LanguageResources.SMS_Import;
            btn_Export.Content = LanguageResources.SMS_Export;
            // One string labels the toolbar button and both context-menu entries, so they always
            // read the same.
            btn_AddContact.Content = mniContactAddContact.Header = mniSMSAdd.Header = LanguageResources.SMS_AddContact;
            btn_Sync.Content = LanguageResources.SMS_Sync;
            btn_SMSReply.Content = mniContactReply.Header = mniSMSReply.Header = LanguageResources.SMS_Reply;
            btn_SMSTransmit.Content = mniSMSTranmit.Header = LanguageResources.SMS_Transmit;
            btn_SMSEdit.Content = LanguageResources.SMS_Edit;
            btn_SMSDelete.Content = mniContactDelete.Header = mniSMSDelete.Header = LanguageResources.SMS_Delete;
            mniContactAdd.Header = LanguageResources.SMS_Group;
            button_EditSubmit.Content = LanguageResources.SMS_Save;
            button_EditCancel.Content = LanguageResources.SMS_Cancel;
            colName.Header = LanguageResources.SMS_Name;
            colNumber.Header = LanguageResources.SMS_Number;
            colContent.Header = LanguageResources.SMS_Content;
            colTime.Header = LanguageResources.SMS_Time;
            // Refreshing the lists makes the items render again, so the new weekday names show in
            // the times.
            smsRichList.Items.Refresh();
            smsNormalList.Items.Refresh();
        }

        /// <summary>
        /// The items are created without labels; SetInterface, called later by the public
        /// constructor, gives them their headers.
        /// </summary>
        private void InitContextMenu()
        {
            mniContactReply = new MenuItem();
            mniContactReply.Click += mniSMSReply_Click;
            mniContactAddContact = new MenuItem();
            mniContactAddContact.Click += mniAddContact_Click;
            mniContactAdd = new MenuItem();
            mniContactAdd.Click += mniContactAdd_Click;
            mniContactDelete = new MenuItem();
            // From the contact's menu, all of the contact's messages go.
            mniContactDelete.Click += delegate { smsRichList.UnselectAll(); Delete(); };
            mContactContextMenu = new ContextMenu();
            // The contact menu offers reply, save as contact, group message and delete.
            foreach (MenuItem item in new[] { mniContactReply, mniContactAddContact, mniContactAdd, mniContactDelete })
                mContactContextMenu.Items.Add(item);
            smsContactList.ContextMenu = mContactContextMenu;

            mniSMSReply = new MenuItem();
            mniSMSReply.Click += mniSMSReply_Click;
            mniSMSTranmit = new MenuItem();
            mniSMSTranmit.Click += mniSMSTranmit_Click;
            mniSMSDelete = new MenuItem();
            mniSMSDelete.Click += mniSMSDelete_Click;
            mniSMSAdd = new MenuItem();
            mniSMSAdd.Click += mniAddContact_Click;
            mSMSContextMenu = new ContextMenu();
            foreach (MenuItem item in new[] { mniSMSReply, mniSMSTranmit, mniSMSDelete, mniSMSAdd })
                mSMSContextMenu.Items.Add(item);
            // Both message lists share one menu, because only one of them is visible at a time.
            smsRichList.ContextMenu = mSMSContextMenu;
            smsNormalList.ContextMenu = mSMSContextMenu;
        }

        #region Loading

        /// <summary>
        /// reload reads the phone again; otherwise the messages already read are shown again.
        /// </summary>
        private void LoadData(bool reload)
        {
            // A load that is already running is not queued again; this call is simply dropped.
            if (mLoadingBackgroundWorker.IsBusy)
                return;
            // Refresh marks a read of the phone, and Normal marks a redraw of the list already
            // held.
            _operationType = reload ? SMSOperationType.Refresh : SMSOperationType.Normal;
            // Even when reload is false, the phone is read if nothing has been loaded yet, so the
            // first LoadData() fetches data.
            mLoadingBackgroundWorker.RunWorkerAsync(reload || mlstSMS == null);
        }

        private void mLoadingBackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Without a read, the list held is handed back as it is; the completion handler then
            // sees the same instance and announces nothing.
            if (!(bool)e.Argument)
            {
                e.Result = mlstSMS;
                return;
            }
            List<SMS> list = mSMSProvider.GetSMS();
            // Names are filled in on the worker thread, so grouping and search can use them.
            SMSHelper.FillNames(list, mAddressBookProvider.GetContacts());
            // The folder list is replaced here, on the worker thread, before the result is handed
            // back.
            mlstSMSFolder = mSMSProvider.GetFolders();
            e.Result = list;
        }

        private void mLoadingBackgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // On a failed load the old list and view stay as they were.
            if (e.Error != null)
            {
                MessageBox.Show(e.Error.Message, LanguageResources.SMS_Title);
                return;
            }
            List<SMS> list = (List<SMS>)e.Result;
            // The first load is never announced, because there is no earlier list to compare with.
            if (mlstSMS != null && list != mlstSMS)
            {
                // Messages that came in since the last load are announced.
                HashSet<string> known = new HashSet<string>(mlstSMS.Select(s => s.Id));
                // A message counts as new only if it is unread and its Id was not in the previous
                // list; for example, with Ids A and B before and A, B, C (C unread) now, only C is
                // shown.
                List<SMS> arrived = list.Where(s => !s.IsRead && !known.Contains(s.Id)).ToList();
                if (arrived.Count > 0)
                    new NewSMSControl().Show(arrived);
            }
            // The operation goes back to Normal only after the list has been stored, so BindData
            // sees the new data.
            mlstSMS = list;
            _operationType = SMSOperationType.Normal;
            BindData();
        }

        /// <summary>
        /// Groups the messages that match the keyword by contact and by folder, keeps the chosen
        /// contact and folder, and shows their messages.
        /// </summary>
        private void BindData()
        {
            // Before the first load there is nothing to group.
            if (mlstSMS == null)
                return;
            // The contacts and folders count only the messages that match the keyword, so a search
            // also shrinks the counts.
            List<SMS> shown = mlstSMS.Where(s => SMSHelper.Match(s, mCurrentKeyword)).ToList();
            // GroupByNumber puts each sender's messages oldest first, so g[0] gives the name and
            // number and the last item gives the latest time.
            mlstContact = new ObservableCollection<SMSUIContactItem>(SMSHelper.GroupByNumber(shown).Select(g => new SMSUIContactItem
            {
                Id = SMSHelper.NumberKey(g[0].Number),
                Name = g[0].Name,
                Number = g[0].Number,
                SMSCount = g.Count,
                LastSMSDateTime = g[g.Count - 1].Time,
                HasUnReadSMS = g.Any(s => !s.IsRead)
            }));
            // Every folder gets an item even when no message matches, and its count is then zero.
            mlstFolder = new ObservableCollection<SMSUIFolderItem>(mlstSMSFolder.Select(f =>
            {
                List<SMS> inFolder = shown.Where(s => SMSHelper.SameId(s.FolderId, f.Id)).ToList();
                return new SMSUIFolderItem
                {
                    Id = f.Id,
                    Name = f.Name,
                    Path = f.Path,
                    SMSCount = inFolder.Count,
                    HasUnReadSMS = inFolder.Any(s => !s.IsRead)
                };
            }));
            // The chosen ids are taken before ItemsSource changes, because setting it fires
            // SelectionChanged, which runs ShowSMS and overwrites mCurrentContact and
            // mCurrentFolder.
            string contactId = mCurrentContact == null ? null : mCurrentContact.Id;
            byte[] folderId = mCurrentFolder == null ? null : mCurrentFolder.Id;
            smsContactList.ItemsSource = mlstContact;
            smsFolderList.ItemsSource = mlstFolder;
            // The contact is kept by the digits of its number; if it is gone, the first contact is
            // chosen, or none on an empty list.
            smsContactList.SelectedItem = mlstContact.FirstOrDefault(c => c.Id == contactId) ?? mlstContact.FirstOrDefault();
            // Folders are compared by their byte ids, through SameId, since arrays do not compare
            // by value with ==.
            smsFolderList.SelectedItem = mlstFolder.FirstOrDefault(f => SMSHelper.SameId(f.Id, folderId)) ?? mlstFolder.FirstOrDefault();
            ShowSMS();
        }

        /// <summary>
        /// The messages of the chosen contact (oldest first) or folder (newest first) that match the keyword.
        /// </summary>
        private List<SMS> CurrentSMS()
        {
            // An empty list, never null, so callers can count and enumerate without a check.
            if (mlstSMS == null)
                return new List<SMS>();
            IEnumerable<SMS> shown = mlstSMS.Where(s => SMSHelper.Match(s, mCurrentKeyword));
            // The contact view is oldest first, like a chat; the folder view is newest first.
            if (tctlType.SelectedItem == tbiContact)
                return mCurrentContact == null ? new List<SMS>()
                    : shown.Where(s => SMSHelper.NumberKey(s.Number) == mCurrentContact.Id).OrderBy(s => s.Time).ToList();
            return mCurrentFolder == null ? new List<SMS>()
                : shown.Where(s => SMSHelper.SameId(s.FolderId, mCurrentFolder.Id)).OrderByDescending(s => s.Time).ToList();
        }

        private void ShowSMS()
        {
            bool byContact = tctlType.SelectedItem == tbiContact;
            // Both selections are read on every call, whichever tab is showing, so switching tabs
            // finds them current.
            mCurrentContact = smsContactList.SelectedItem as SMSUIContactItem;
            mCurrentFolder = smsFolderList.SelectedItem as SMSUIFolderItem;
            // The list remembered here is the one the flag timer clears the unread mark on.
            _currentListBox = byContact ? smsContactList : smsFolderList;
            List<SMS> list = CurrentSMS();
            smsRichList.Visibility = byContact ? Visibility.Visible : Visibility.Collapsed;
            smsNormalList.Visibility = byContact ? Visibility.Collapsed : Visibility.Visible;
            (byContact ? smsRichList : smsNormalList).ItemsSource = list;
            // The latest message is at the end of the contact view, so it is scrolled into view.
            if (byContact && list.Count > 0)
                smsRichList.ScrollIntoView(list[list.Count - 1]);
            if (byContact)
                txtBlock_PhoneInfo.Text = mCurrentContact == null ? string.Empty
                    : mCurrentContact.DisplayName + "  " + StringFormat.GetTelephoneString(mCurrentContact.Number);
            else
                txtBlock_PhoneInfo.Text = mCurrentFolder == null ? string.Empty
                    : string.Format(LanguageResources.SMS_FolderInfo, mCurrentFolder.DisplayName, mCurrentFolder.SMSCount);
            // Each change of the view restarts the two-second wait, and the timer runs only when
            // unread messages are shown.
            mFlagTimer.Stop();
            if (list.Any(s => !s.IsRead))
                mFlagTimer.Start();
        }

        /// <summary>
        /// The messages shown for two seconds are flagged as read on the phone.
        /// </summary>
        private void mFlagTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            // Stopping first makes the timer fire once per ShowSMS instead of every two seconds.
            mFlagTimer.Stop();
            // The timer raises Elapsed on a pool thread, so the work moves to the dispatcher,
            // since CurrentSMS and the lists read WPF elements.
            Dispatcher.BeginInvoke(new Action(delegate
            {
                // The messages are taken again at this moment, so after a view change only the
                // messages now shown are flagged.
                foreach (SMS sms in CurrentSMS().Where(s => !s.IsRead))
                {
                    sms.IsRead = true;
                    mSMSProvider.UpdateSMS(sms);
                }
                // The unread mark is cleared on the item without a new load, and the Refresh below
                // draws the change.
                if (_currentListBox.SelectedItem is SMSUIContactItem)
                    ((SMSUIContactItem)_currentListBox.SelectedItem).HasUnReadSMS = false;
                else if (_currentListBox.SelectedItem is SMSUIFolderItem)
                    ((SMSUIFolderItem)_currentListBox.SelectedItem).HasUnReadSMS = false;
                _currentListBox.Items.Refresh();
            }));
        }

        #endregion

        #region Operations

        private List<SMS> SelectedSMS()
        {
            // The selection is read from the list visible on the current tab.
            ListView list = tctlType.SelectedItem == tbiContact ? smsRichList : smsNormalList;
            return list.SelectedItems.Cast<SMS>().ToList();
        }

        /// <summary>
        /// The number of the chosen message, else of the chosen contact.
        /// </summary>
        private string SelectedNumber()
        {
            // The first selected message comes before the contact; in the folder view without a
            // selection the result is null.
            SMS sms = SelectedSMS().FirstOrDefault();
            if (sms != null)
                return sms.Number;
            return tctlType.SelectedItem == tbiContact && mCurrentContact != null ? mCurrentContact.Number : null;
        }

        private void Reply()
        {
            string number = SelectedNumber();
            // Without a number there is no one to reply to, and no form opens.
            if (string.IsNullOrEmpty(number))
                return;
            // ShowForm waits until the dialog closes, so the reload below runs only afterwards,
            // whatever the dialog's result.
            SMSHelper.ShowForm(this, new SMSReply(mApplication, number), LanguageResources.SMS_Reply);
            ReloadData();
        }

        private void Transmit()
        {
            // Only the text of the first selected message is forwarded; the receivers are left
            // empty.
            SMS sms = SelectedSMS().FirstOrDefault();
            if (sms != null)
                ShowChat(null, sms.Content);
        }

        private void SMSGroup()
        {
            // Every selected contact becomes a receiver of the group message; with none selected
            // nothing opens.
            List<string> numbers = smsContactList.SelectedItems.Cast<SMSUIContactItem>().Select(c => c.Number).ToList();
            if (numbers.Count > 0)
                ShowChat(numbers, null);
        }

        /// <summary>
        /// Opens the compose form with the receivers and the text given, then reads the phone again.
        /// </summary>
        private void ShowChat(List<string> numbers, string content)
        {
            SMSChatControl chat = new SMSChatControl(mApplication);
            // Null numbers or null content leave that part of the compose form empty.
            if (numbers != null)
                chat.AddJoinContact(numbers);
            if (content != null)
                chat.SMSContent = content;
            SMSHelper.ShowForm(this, chat, LanguageResources.SMS_New);
            ReloadData();
        }

        private void AddContact()
        {
            string number = SelectedNumber();
            if (string.IsNullOrEmpty(number))
                return;
            SMSHelper.ShowForm(this, new SaveAsContact(mApplication) { PhoneNumber = number }, LanguageResources.SMS_AddContact);
            ReloadData();
        }

        private void Edit()
        {
            // Only the first selected message is edited.
            mEditingSMS = SelectedSMS().FirstOrDefault();
            if (mEditingSMS == null)
                return;
            // The operation stays Edit until EndEdit, whether the edit is saved or cancelled.
            _operationType = SMSOperationType.Edit;
            sms_EditorTextBox.Text = mEditingSMS.Content;
            sms_Editor.Visibility = Visibility.Visible;
        }

        private void EditSubmit()
        {
            // The message object is changed before the phone is asked to store it.
            mEditingSMS.Content = sms_EditorTextBox.Text;
            if (!mSMSProvider.UpdateSMS(mEditingSMS))
                MessageBox.Show(LanguageResources.SMS_Failed, LanguageResources.SMS_Title);
            EndEdit();
            // The list is redrawn from the data held, without reading the phone again.
            ShowSMS();
        }

        private void EndEdit()
        {
            _operationType = SMSOperationType.Normal;
            sms_Editor.Visibility = Visibility.Collapsed;
            mEditingSMS = null;
        }

        /// <summary>
        /// Deletes the chosen messages (all of the chosen contact's where none is chosen).
        /// </summary>
        private void Delete()
        {
            List<SMS> list = SelectedSMS();
            // Falling back to the contact's messages happens only on the contact tab; in the
            // folder view an empty selection deletes nothing.
            if (list.Count == 0 && tctlType.SelectedItem == tbiContact)
                list = CurrentSMS();
            // The confirmation shows the count, and anything but Yes stops the delete.
            if (list.Count == 0 || mDeleteBackgroundWorker.IsBusy
                || MessageBox.Show(string.Format(LanguageResources.SMS_DeleteConfirm, list.Count), LanguageResources.SMS_Title, MessageBoxButton.YesNo) != MessageBoxResult.Yes)
                return;
            _operationType = SMSOperationType.Delete;
            ShowProgressReporter(LanguageResources.SMS_Title, LanguageResources.SMS_Deleting);
            // The list goes to the worker as its argument, so later selection changes do not touch
            // it.
            mDeleteBackgroundWorker.RunWorkerAsync(list);
        }

        private void mDeleteBackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // DeleteSMS returns whether it worked, and Run counts the failures.
            Run((BackgroundWorker)sender, e, (List<SMS>)e.Argument, mSMSProvider.DeleteSMS);
        }

        private void Import()
        {
            OpenFileDialog dialog = new OpenFileDialog { Filter = "XML (*.xml)|*.xml" };
            // A running import blocks a new one before any dialog opens.
            if (mImportBackgroundWorker.IsBusy || dialog.ShowDialog() != true)
                return;
            _operationType = SMSOperationType.Import;
            ShowProgressReporter(LanguageResources.SMS_Title, LanguageResources.SMS_Importing);
            mImportBackgroundWorker.RunWorkerAsync(dialog.FileName);
        }

        private void mImportBackgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            // The file is read and each message matched to a phone folder by name on the worker
            // thread; each message is then added one at a time.
            Run((BackgroundWorker)sender, e, SMSHelper.Import((string)e.Argument, mlstSMSFolder), mSMSProvider.AddSMS);
        }

        /// <summary>
        /// Does action on each message, reporting the progress, until the reporter is cancelled;
        /// the result is the number that failed.
        /// </summary>
        private void Run(BackgroundWorker worker, DoWorkEventArgs e, List<SMS> list, Func<SMS, bool> action)
        {
            int failed = 0;
            // The cancel flag is checked before each message, so messages already handled stay
            // handled; an empty list skips the loop and reports no failures.
            for (int i = 0; i < list.Count && !mProgressReporter.Cancel; i++)
            {
                if (!action(list[i]))
                    failed++;
                // The percentage counts done messages; for three messages it reports 33, 66 and
                // 100.
                worker.ReportProgress((i + 1) * 100 / list.Count);
            }
            e.Result = failed;
        }

        private BackgroundWorker CreateWorker(DoWorkEventHandler doWork)
        {
            // Only these workers report progress; the loading worker does not.
            BackgroundWorker worker = new BackgroundWorker { WorkerReportsProgress = true };
            worker.DoWork += doWork;
            // ProgressChanged runs on the thread that started the worker, so the form is updated
            // there.
            worker.ProgressChanged += delegate(object sender, ProgressChangedEventArgs e) { mProgressReporter.ReportProgress(e.ProgressPercentage); };
            worker.RunWorkerCompleted += delegate(object sender, RunWorkerCompletedEventArgs e)
            {
                // The progress form closes and the operation ends whether the work succeeded,
                // failed or was cancelled.
                mProgressReporter.Close();
                _operationType = SMSOperationType.Normal;
                if (e.Error != null)
                    MessageBox.Show(e.Error.Message, LanguageResources.SMS_Title);
                else if ((int)e.Result > 0)
                    MessageBox.Show(string.Format(LanguageResources.SMS_FailedCount, e.Result), LanguageResources.SMS_Title);
                // The phone is read again in every case, so the list shows what the operation left
                // behind.
                ReloadData();
            };
            return worker;
        }

        /// <summary>
        /// Writes the chosen messages (all shown where none is chosen) to an XML file.
        /// </summary>
        private void Export()
        {
            List<SMS> list = SelectedSMS();
            // With nothing selected, every message in the current view (after the keyword filter)
            // is exported.
            if (list.Count == 0)
                list = CurrentSMS();
            SaveFileDialog dialog = new SaveFileDialog { Filter = "XML (*.xml)|*.xml", FileName = "SMS.xml" };
            // The dialog opens even when there is nothing to export, and the export is then
            // dropped.
            if (list.Count == 0 || dialog.ShowDialog() != true)
                return;
            _operationType = SMSOperationType.Export;
            // The list and folders are captured as locals, so the worker uses these and not a
            // later load's.
            List<SMSFolder> folders = mlstSMSFolder;
            BackgroundWorker worker = new BackgroundWorker();
            // The file name goes to the worker through an SMSExportParameter.
            worker.DoWork += delegate(object sender, DoWorkEventArgs e) { SMSHelper.Export(list, folders, ((SMSExportParameter)e.Argument).FileName); };
            worker.RunWorkerCompleted += delegate(object sender, RunWorkerCompletedEventArgs e)
            {
                _operationType = SMSOperationType.Normal;
                // One message box reports either the error or success.
                MessageBox.Show(e.Error != null ? e.Error.Message : LanguageResources.SMS_Exported, LanguageResources.SMS_Title);
            };
            worker.RunWorkerAsync(new SMSExportParameter { FileName = dialog.FileName });
        }

        /// <summary>
        /// Backs the phone's messages up to the backup folder, with the progress shown.
        /// </summary>
        private void Sync()
        {
            // Only one backup runs at a time; a second press while one runs does nothing.
            if (_operationType == SMSOperationType.Sync)
                return;
            // The file name carries the time down to the second, so each backup gets its own file
            // in the backup folder.
            string file = Path.Combine(mApplication.GetProvider<IBackupProvider>().DefaultBackupFolder,
                "SMS_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xml");
            _operationType = SMSOperationType.Sync;
            ShowProgressReporter(LanguageResources.SMS_Sync, LanguageResources.SMS_Syncing);
            // Each read of SMSHelper gives a new instance, so this backup's handlers are attached
            // to one fresh helper.
            _smsHelper = SMSHelper;
            _smsHelper.SyncProgress += delegate(object sender, SyncProgressEventArgs e)
            {
                // A phone with no messages reports a total of zero, so at least 1 is passed.
                mProgressReporter.ReportProgress(e.Step, Math.Max(e.Total, 1));
                // Setting Cancel here makes Sync stop before the next message and raise
                // SyncCompleted as cancelled.
                e.Cancel = mProgressReporter.Cancel;
            };
            _smsHelper.SyncCompleted += delegate(object sender, SyncCompletedEventArgs e)
            {
                // SyncCompleted is raised on the pool thread running Sync, so the form and message
                // boxes are handled through the dispatcher.
                Dispatcher.BeginInvoke(new Action(delegate
                {
                    mProgressReporter.Close();
                    _operationType = SMSOperationType.Normal;
                    if (e.LastErr != null)
                        MessageBox.Show(e.LastErr.Message, LanguageResources.SMS_Title);
                    else if (!e.IsCancel)
                        MessageBox.Show(string.Format(LanguageResources.SMS_Synced, e.Text), LanguageResources.SMS_Title);
                }));
            };
            // The delegate captures this local, so it runs the helper that has the handlers
            // attached.
            SMSHelper helper = _smsHelper;
            ThreadPool.QueueUserWorkItem(delegate { helper.Sync(mSMSProvider, file); });
        }

        private void ShowProgressReporter(string title, string header, bool canCancel)
        {
            // Each call makes a new form and replaces mProgressReporter, which Run and the worker
            // handlers then use.
            mProgressReporter = new ProgressReporterForm();
            mProgressReporter.Title = title;
            mProgressReporter.Header = header;
            mProgressReporter.CanCancel = canCancel;
            mProgressReporter.Show(OwnerForm);
        }

        #endregion
    }
}
