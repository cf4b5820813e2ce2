/*
 * A reply box for a text message to one number. The application supplies the SMS provider and the
 * language service, and the texts and a live character count follow the language. SendSMSCommand
 * is enabled while no send is running, the number is set and SMSContent is not blank. Executing it
 * sends on a background worker, then closes the hosting form on success or shows a failure
 * message.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Provider.Message;
using PriviZo.Core.Provider.UI.Common;
using WPFUILib;
using LanguageResources = Language.Resources;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// SMSReply.xaml 的交互逻辑
  /// </summary>
  public partial class SMSReply : UserControl
  {
    private WPFBaseForm _OwnerForm;

    private string mTxtLengthFormat;

    private bool mIsSending;

    /// <summary>
    /// A shared routed command; its CanExecute and Executed handlers are below.
    /// </summary>
    public static RoutedUICommand SendSMSCommand = new RoutedUICommand();

    protected WPFBaseForm OwnerForm
    {
      get
      {
        // The ancestor form is looked up until one is found, then cached.
        if (this._OwnerForm == null)
        {
          this._OwnerForm = WPFUILibHelper.FindParentObject<WPFBaseForm>(this);
        }
        return this._OwnerForm;
      }
    }

    public string SMSContent
    {
      get;
      set;
    }

    private IApplication mApplication;
    private ISMSProvider mSMSProvider;
    private LanguageService mLanguageService;
    private string mNumber;

    /// <summary>
    /// This constructor alone leaves the application, provider and number unset and does not run
    /// SetInterface.
    /// </summary>
    public SMSReply()
    {
      InitializeComponent();
    }

    /// <summary>
    /// A reply to number, sent through the framework's ISMSProvider.
    /// </summary>
    public SMSReply(IApplication application, string number)
      : this()
    {
      mApplication = application;
      mNumber = number;
      mSMSProvider = mApplication.GetProvider<ISMSProvider>();
      mLanguageService = mApplication.GetService<LanguageService>();
      mLanguageService.LanguageChanged += delegate { SetInterface(); };
      SetInterface();
    }

    private void SetInterface()
    {
      LanguageResources.Culture = mLanguageService.Culture;
      mTxtLengthFormat = LanguageResources.SMS_LengthFormat;
      txtNumber.Text = string.Format(LanguageResources.SMS_ReplyTo, StringFormat.GetTelephoneString(mNumber));
      btnHappySms.Content = LanguageResources.SMS_Happy;
      btnSend.Content = LanguageResources.SMS_Send;
      // Called with nulls to redraw the count in the new language's format.
      txtContent_TextChanged(null, null);
    }

    /// <summary>
    /// Puts the greeting text in at the caret.
    /// </summary>
    private void btnHappySms_Command(object sender, RichCommandButtonEventArgs e)
    {
      // Replaces any selected text with the greeting.
      txtContent.SelectedText = LanguageResources.SMS_HappySms;
    }

    private void txtContent_TextChanged(object sender, TextChangedEventArgs e)
    {
      // Until a format is loaded, the bare count is shown.
      txtLength.Text = string.Format(mTxtLengthFormat ?? "{0}", txtContent.Text.Length);
    }

    private void SendSMSCommand_CanExecute(object sender, CanExecuteRoutedEventArgs e)
    {
      e.CanExecute = !mIsSending && !string.IsNullOrEmpty(mNumber) && !string.IsNullOrWhiteSpace(SMSContent);
    }

    /// <summary>
    /// Sends the reply in the background; the form closes once it went.
    /// </summary>
    private void SendSMSCommand_Executed(object sender, ExecutedRoutedEventArgs e)
    {
      mIsSending = true;
      // The content is read on the UI thread, so the worker only uses this local copy.
      string content = SMSContent;
      BackgroundWorker worker = new BackgroundWorker();
      worker.DoWork += delegate(object s, DoWorkEventArgs args) { args.Result = mSMSProvider.SendSMS(mNumber, content); };
      worker.RunWorkerCompleted += delegate(object s, RunWorkerCompletedEventArgs args)
      {
        mIsSending = false;
        // Asks WPF to evaluate CanExecute again, so the send button is enabled once the worker is
        // done.
        CommandManager.InvalidateRequerySuggested();
        // An exception or a false result shows the failure message with the number appended.
        if (args.Error != null || !(bool)args.Result)
          MessageBox.Show(LanguageResources.SMS_SendFailed + mNumber, LanguageResources.SMS_Title);
        else if (OwnerForm != null)
          OwnerForm.Close();
      };
      worker.RunWorkerAsync();
    }
  }
}
