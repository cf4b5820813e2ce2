/*
 * Modal dialog that edits a bookmark folder's name. The caller sets CategoryTitle, calls
 * ShowDialog, and on a true result reads CategoryTitle back. The captions come from the shared
 * language resources and are reapplied on each LanguageChanged while the form is open; that
 * subscription is removed when the form closes.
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
    /// CategoryOperateForm.xaml 的交互逻辑
    /// </summary>
    public partial class BookmarkFolderOperateForm : WPFBaseForm, IComponentConnector
    {
        private string _categoryTitle;
        public string CategoryTitle
        {
            get { return _categoryTitle; }
            // The setter writes to textBox_Title, so it only works once the constructor's
            // InitializeComponent has created the box. An object initializer after new is late
            // enough.
            set
            {
                _categoryTitle = value;
                // The field and the text box are set together; edits typed into the box come back
                // on OK.
                textBox_Title.Text = _categoryTitle;
            }
        }

        private LanguageService mLanguageService;

        public BookmarkFolderOperateForm(LanguageService languageService)
        {
            InitializeComponent();
            mLanguageService = languageService;
            mLanguageService.LanguageChanged += mLanguageService_LanguageChanged;
            // Unsubscribing on Closed stops the language service, which outlives this form, from
            // keeping it referenced and calling ChangeLanguage after it has closed.
            Closed += (s, e) => mLanguageService.LanguageChanged -= mLanguageService_LanguageChanged;
            ChangeLanguage();
        }

        private void ChangeLanguage()
        {
            // The culture is set before the lookups below so they return strings in the service's
            // current language. Resources.Culture is static, so this also affects every other
            // screen reading these resources.
            global::Language.Resources.Culture = mLanguageService.Culture;
            Title = global::Language.Resources.BookmarkFolderOperateForm_Title;
            lblTitle.Text = global::Language.Resources.Bookmark_FolderName;
            btnOK.Content = global::Language.Resources.Common_OK;
            btnCancel.Content = global::Language.Resources.Common_Cancel;
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            CategoryTitle = textBox_Title.Text;
            // For a window shown with ShowDialog, setting DialogResult closes it and makes
            // ShowDialog return true. The caller checks exactly this before reading CategoryTitle.
            DialogResult = true;
        }

        /// <summary>
        /// Reapplies the form's strings when the UI language is switched.
        /// </summary>
        void mLanguageService_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }

       
    
    }
}
