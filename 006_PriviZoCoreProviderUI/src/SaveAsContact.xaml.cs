using System;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.SMS;
using PriviZo.Core.AddressBook;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    public partial class SaveAsContact
    {
        public SaveAsContact()
        {
            mApplication = null;
            mAddressBookProvider = null;

            mLanguageService = null;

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
    }
}
