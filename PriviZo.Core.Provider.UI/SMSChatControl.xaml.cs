/*
 * Composes one SMS and sends it to several receivers. Two Contacts lists drive it: contacts,
 * filled in the background from the address book, feeds the pick list, and joinContacts holds the
 * chosen receivers. Every path that adds a receiver compares numbers through SMSHelper.NumberKey,
 * so numbers with the same key count as one receiver, and each change ends in RefreshReceivers to
 * rewrite the receiver text. Sending runs on its own worker, blocks the send command through
 * mIsSending, and closes the window only when no number failed. Loading and sending need the
 * IApplication constructor; the parameterless one leaves the providers null.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using WPFUILib;
using PriviZo.Core.Provider.Contact;
using PriviZo.Core.Provider.Organizer;
using System.ComponentModel;
using PriviZo.Core.Provider.Message;
using System.Windows.Threading;
using System.Windows.Interop;
using System.Windows.Markup;
using PriviZo.Core.Provider.Backup;
using PriviZo.Core.Device.File;
using System.Globalization;
using System.Linq;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using LanguageResources = Language.Resources;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// SMSChatControl.xaml 的交互逻辑
    /// </summary>
    public partial class SMSChatControl : UserControl, IComponentConnector, IStyleConnector 
    {
        #region Private Members


        /// <summary>
        /// Found once the control has loaded, so it is null before the Loaded event.
        /// </summary>
        WPFUILib.WPFBaseForm _OwnerForm;

        #endregion 字段

        /// <summary>
        /// 短信内容
        /// </summary>
        public string SMSContent
        {
            get { return txtContent.Text; }
            set { txtContent.Text = value; }
        }

        /// <summary>
        /// The routed command from SMSHelper; its CanExecute and Executed handlers are
        /// SendSMSCommand_CanExecute and SendSMSCommand_Executed.
        /// </summary>
        public static RoutedUICommand SendSMSCommand = SMSHelper.SendSMS;

        #region 属性

        protected WPFUILib.WPFBaseForm OwnerForm { get { return _OwnerForm; } }
        /// <summary>
        /// 字符长度格式化字符串
        /// </summary>
        private string mTxtLengthFormat;
       
        /// <summary>
        /// True from the start of a send until its completion; it keeps the send command disabled
        /// during that time.
        /// </summary>
        bool mIsSending;
       

        /// <summary>
        /// 联系人数据源
        /// </summary>
        private Contacts contacts ;

        /// <summary>
        /// 普通短信正在加载的联系人数据源
        /// </summary>
        private Contacts joinContacts;    

        /// <summary>
        ///加载联系人数据的线程 
        /// </summary>
        BackgroundWorker mLoadingDataWorker; //加载联系人数据的线程

        private IApplication mApplication;
        private ISMSProvider mSMSProvider;
        private IAddressBookProvider mAddressBookProvider;
        private LanguageService mLanguageService;
      
        #endregion     

        public SMSChatControl()
        {
            contacts = new Contacts();
            joinContacts = new Contacts();
            InitializeComponent();
            // Both lists are bound once; later additions and removals reach the views through the
            // collections' change notifications.
            lstContacts.ItemsSource = contacts;
            lstReceivers.ItemsSource = joinContacts;
            Loaded += delegate { _OwnerForm = WPFBaseForm.FindOwnerForm(this); };
        }

        /// <summary>
        /// The caller hands in the framework: the messages go out through its ISMSProvider, the
        /// contacts to choose from come from its IAddressBookProvider (read in the background).
        /// </summary>
        public SMSChatControl(IApplication application)
            : this()
        {
            mApplication = application;
            mSMSProvider = mApplication.GetProvider<ISMSProvider>();
            mAddressBookProvider = mApplication.GetProvider<IAddressBookProvider>();
            mLanguageService = mApplication.GetService<LanguageService>();
            mLanguageService.LanguageChanged += delegate { SetInterface(); };
            SetInterface();
            mLoadingDataWorker = new BackgroundWorker();
            // The completion handler casts the result to List<Contact>, so GetContacts must return
            // that type.
            mLoadingDataWorker.DoWork += delegate(object s, DoWorkEventArgs e) { e.Result = mAddressBookProvider.GetContacts(); };
            mLoadingDataWorker.RunWorkerCompleted += delegate(object s, RunWorkerCompletedEventArgs e)
            {
                // On an error the pick list stays empty, no message is shown, and receivers added
                // by number keep their empty names.
                if (e.Error != null)
                    return;
                // Contacts are added one at a time on the UI thread, so the pick list updates as
                // they arrive.
                foreach (Contact contact in (List<Contact>)e.Result)
                    contacts.Add(contact);
                // Receivers added by number before the address book was read get their names.
                foreach (Contact receiver in joinContacts.Where(c => string.IsNullOrEmpty(c.Name)))
                {
                    // A receiver added by number as a bare Contact takes the name of the
                    // address-book entry whose number gives the same key. The Name setter raises
                    // PropertyChanged for it.
                    Contact known = contacts.FirstOrDefault(c => SMSHelper.NumberKey(c.Number) == SMSHelper.NumberKey(receiver.Number));
                    if (known != null)
                        receiver.Name = known.Name;
                }
                RefreshReceivers();
            };
            mLoadingDataWorker.RunWorkerAsync();
        }

        #region 事件处理

        /// <summary>
        /// Puts the greeting text in at the caret.
        /// </summary>
        private void btnHappySms_Command(object sender, RichCommandButtonEventArgs e)
        {
            // SelectedText replaces the current selection, or inserts at the caret when nothing is
            // selected.
            txtContent.SelectedText = LanguageResources.SMS_HappySms;
        }

        private void txtContent_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Before SetInterface has run the format is null, and "{0}" shows the bare count.
            // Length counts UTF-16 characters.
            txtLength.Text = string.Format(mTxtLengthFormat ?? "{0}", txtContent.Text.Length);
        }

        private void btnAddReceiver_Click(object sender, RoutedEventArgs e)
        {
            // The Contact object from the pick list itself is added, not a copy; a number already
            // among the receivers is skipped.
            foreach (Contact contact in lstContacts.SelectedItems)
                if (!joinContacts.Any(c => SMSHelper.NumberKey(c.Number) == SMSHelper.NumberKey(contact.Number)))
                    joinContacts.Add(contact);
            RefreshReceivers();
        }

        private void btnRemoveReceiver_Click(object sender, RoutedEventArgs e)
        {
            // The clicked element's DataContext is taken as the receiver; Remove does nothing if
            // that object is not in the list.
            joinContacts.Remove((Contact)((FrameworkElement)sender).DataContext);
            RefreshReceivers();
        }

        private void SendSMSCommand_CanExecute(object sender, CanExecuteRoutedEventArgs e)
        {
            // For example, with receivers present and the text "  ", Trim leaves nothing and
            // sending stays disabled.
            e.CanExecute = !mIsSending && joinContacts.Count > 0 && txtContent.Text.Trim().Length > 0;
        }

        /// <summary>
        /// Sends the text to every receiver in the background; the form closes when all went.
        /// </summary>
        private void SendSMSCommand_Executed(object sender, ExecutedRoutedEventArgs e)
        {
            mIsSending = true;
            string content = txtContent.Text;
            // The text and numbers are copied on the UI thread, so the worker touches no control
            // or observable collection.
            List<string> numbers = joinContacts.Select(c => c.Number).ToList();
            BackgroundWorker worker = new BackgroundWorker();
            // ToList runs the sends on the worker thread, one number after another. A false return
            // marks that number as failed, and an exception stops the remaining numbers and
            // arrives in args.Error.
            worker.DoWork += delegate(object s, DoWorkEventArgs args) { args.Result = numbers.Where(n => !mSMSProvider.SendSMS(n, content)).ToList(); };
            worker.RunWorkerCompleted += delegate(object s, RunWorkerCompletedEventArgs args)
            {
                mIsSending = false;
                // This makes WPF query CanExecute again, so the send command is enabled now that
                // mIsSending is false.
                CommandManager.InvalidateRequerySuggested();
                if (args.Error != null)
                    MessageBox.Show(args.Error.Message, LanguageResources.SMS_Title);
                else if (((List<string>)args.Result).Count > 0)
                    MessageBox.Show(LanguageResources.SMS_SendFailed + string.Join("; ", (List<string>)args.Result), LanguageResources.SMS_Title);
                else if (Window.GetWindow(this) != null)
                    Window.GetWindow(this).Close();
            };
            worker.RunWorkerAsync();
        }
        #endregion

        #region private method

        /// <summary>
        /// 增加号码到收件人数据源 
        /// </summary>
        /// <param name="lstNumber">号码数据源。</param>
        public void AddJoinContact(List<string> lstNumber)
        {
            // The public entry point for callers that hold bare numbers; duplicates are handled in
            // AddNumber.
            AddNumber(lstNumber);
        }

        /// <summary>
        /// Adds each number not yet among the receivers, as its contact where the address book has it.
        /// </summary>
        private void AddNumber(List<string> lstNumber)
        {
            foreach (string number in lstNumber)
            {
                string key = SMSHelper.NumberKey(number);
                // A number whose key is already among the receivers is skipped, including a repeat
                // within lstNumber.
                if (joinContacts.Any(c => SMSHelper.NumberKey(c.Number) == key))
                    continue;
                // Takes the address-book contact when it is already loaded; otherwise a bare
                // Contact with the number, which is named later when loading finishes.
                joinContacts.Add(contacts.FirstOrDefault(c => SMSHelper.NumberKey(c.Number) == key) ?? new Contact { Number = number });
            }
            RefreshReceivers();
        }

        private void RefreshReceivers()
        {
            // The same converter that formats the list is reused, so the text follows its
            // name-else-number rule.
            txtReceivers.Text = (string)new ReceiverListFormatConverter().Convert(joinContacts, typeof(string), null, CultureInfo.CurrentCulture);
        }

        private void SetInterface()
        {
            LanguageResources.Culture = mLanguageService.Culture;
            mTxtLengthFormat = LanguageResources.SMS_LengthFormat;
            btnHappySms.Content = LanguageResources.SMS_Happy;
            btnSend.Content = LanguageResources.SMS_Send;
            btnAddReceiver.Content = LanguageResources.SMS_AddReceiver;
            // The length label is recomputed with the new format; the handler ignores its null
            // arguments.
            txtContent_TextChanged(null, null);
        }
     
        #endregion private method

    }
}
