/*
 * A dialog for editing a bookmark's title and address. The caller sets BookmarkTitle and
 * BookmarkUrl, which fill both the backing fields and the text boxes, and then shows the form. On
 * OK the typed values are written back through the same properties and DialogResult becomes true,
 * so the caller reads them only after ShowDialog returns true. The form follows the language
 * service while it is open.
 */
using System;
using System.Windows;
using System.Windows.Interop;
using WPFUILib;
using System.Windows.Controls;
using PriviZo.Core.Provider.Organizer;
using Microsoft.Win32;
using System.Windows.Markup;
using PriviZo.Core.Framework.Service;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// BookmarkOperateForm.xaml 的交互逻辑
    /// </summary>
    public partial class BookmarkOperateForm : WPFBaseForm, IComponentConnector
    {
        /// <summary>
        /// Holds the value the caller passed in; OK compares the text box against it to detect a
        /// change.
        /// </summary>
        private string _bookmarkTitle;
        public string BookmarkTitle
        {
            get { return _bookmarkTitle; }
            set
            {
                _bookmarkTitle = value;
                // Pushes the title into the text box; what is typed there comes back on OK.
                textBox_Title.Text = _bookmarkTitle;
            }
        }

        private string _bookmarkUrl;
        public string BookmarkUrl
        {
            get { return _bookmarkUrl; }
            set
            {
                _bookmarkUrl = value;
                // Same as the title: what is typed comes back on OK.
                textBox_Url.Text = _bookmarkUrl;
            }
        }

        /// <summary>
        /// This flag is write-only; btnOK_Click reads it to decide whether to ask before accepting
        /// a change.
        /// </summary>
        private bool _infoChangeConfirm;
        public bool InfoChangeConfirm
        {
            set { _infoChangeConfirm = value; }
        }

        private LanguageService mLanguageService;

        public BookmarkOperateForm(LanguageService languageService)
        {
            InitializeComponent();
            mLanguageService = languageService;
            mLanguageService.LanguageChanged += mLanguageService_LanguageChanged;
            // Unsubscribing on Closed removes the service's reference to this form, so later
            // language changes do not reach a closed form.
            Closed += (s, e) => mLanguageService.LanguageChanged -= mLanguageService_LanguageChanged;
            ChangeLanguage();
        }

        private void ChangeLanguage()
        {
            global::Language.Resources.Culture = mLanguageService.Culture;
            Title = global::Language.Resources.BookmarkOperateForm_Title;
            lblTitle.Text = global::Language.Resources.Bookmark_Title;
            lblUrl.Text = global::Language.Resources.Bookmark_Url;
            btnOK.Content = global::Language.Resources.Common_OK;
            btnCancel.Content = global::Language.Resources.Common_Cancel;
        }

        /// <summary>
        /// Takes the typed title and address; with InfoChangeConfirm a change is confirmed first.
        /// </summary>
        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            // This is an exact, case-sensitive comparison. Changing only the letter case of the
            // title therefore counts as a change.
            bool changed = textBox_Title.Text != _bookmarkTitle || textBox_Url.Text != _bookmarkUrl;
            // If the user answers No, the form stays open with the edits kept in the boxes.
            if (changed && _infoChangeConfirm && MessageBox.Show(this, global::Language.Resources.BookmarkOperateForm_Confirm, Title, MessageBoxButton.YesNo) != MessageBoxResult.Yes)
                return;
            BookmarkTitle = textBox_Title.Text;
            BookmarkUrl = textBox_Url.Text;
            // Setting DialogResult on a form shown with ShowDialog closes it and makes ShowDialog
            // return true.
            DialogResult = true;
        }

        void mLanguageService_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }

      
    }
}
