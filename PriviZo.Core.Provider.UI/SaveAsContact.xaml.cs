/*
 * A form part that saves a name and telephone number as a contact. The application constructor
 * fetches the address book provider and language service, follows language changes and localizes
 * the labels. OK builds a contact from the trimmed boxes and closes the hosting window only when
 * AddContact reports success; otherwise it shows a failure message.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Provider.Contact;
using LanguageResources = Language.Resources;

namespace PriviZo.Core.Provider.UI
{
    public partial class SaveAsContact
    {
        public SaveAsContact()
        {
            InitializeComponent();
        }

        private void SaveAsContact_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }

        /// <summary>
        /// Write-only; it pre-fills the telephone box.
        /// </summary>
        public string PhoneNumber
        {
            set
            {
                this.txtTelephone.Text = value;
            }
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            CloseForm();
        }

        private IApplication mApplication;
        private IAddressBookProvider mAddressBookProvider;
        private LanguageService mLanguageService;

        /// <summary>
        /// The caller hands in the framework: the contact goes to its IAddressBookProvider.
        /// </summary>
        public SaveAsContact(IApplication application)
            : this()
        {
            mApplication = application;
            mAddressBookProvider = mApplication.GetProvider<IAddressBookProvider>();
            mLanguageService = mApplication.GetService<LanguageService>();
            mLanguageService.LanguageChanged += SaveAsContact_LanguageChanged;
            btnOk.Click += btnOk_Click;
            ChangeLanguage();
        }

        private void ChangeLanguage()
        {
            // The culture is set first so that the label lookups below use the current language.
            LanguageResources.Culture = mLanguageService.Culture;
            lblName.Text = LanguageResources.SaveAsContact_Name;
            lblPhoneNumber.Text = LanguageResources.SaveAsContact_Number;
            btnOk.Content = LanguageResources.ContactBaseForm_Save;
            btnCancel.Content = LanguageResources.ContactBaseForm_Cancel;
        }

        private void btnOk_Click(object sender, RoutedEventArgs e)
        {
            // Trimming removes surrounding spaces only; empty values are still passed to
            // AddContact.
            Contact contact = new Contact { Name = txtName.Text.Trim(), Number = txtTelephone.Text.Trim() };
            if (mAddressBookProvider.AddContact(contact))
                CloseForm();
            else
                MessageBox.Show(LanguageResources.SaveAsContact_Failed);
        }

        private void CloseForm()
        {
            // GetWindow gives null when the control is not hosted in a window, and then nothing
            // closes.
            Window window = Window.GetWindow(this);
            if (window != null)
                window.Close();
        }
    }
}
