using System;
using System.Windows;
using System.Windows.Interop;
using PriviZo.Widget.WPF;
using PriviZo.Core.Device;
using WPFUILib;
using PriviZo.Core.Provider.CallRecord;
using System.Windows.Controls;
using PriviZo.Core.Provider.Organizer;
using Source.Provider;
using Utility.Extensions;
using Utility.Language;
using Microsoft.Win32;
using Utility;
using System.Windows.Markup;
using PriviZo.Core.Provider;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// BookmarkOperateForm.xaml 的交互逻辑
    /// </summary>
    public partial class BookmarkOperateForm : WPFBaseForm, IComponentConnector
    {
        private string _bookmarkTitle;
        public string BookmarkTitle
        {
            get { return _bookmarkTitle; }
            set
            {
                _bookmarkTitle = value;
                // Pushes the title into the text box; typing in the box does not update the field.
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
                // Same one-way push as the title: the field keeps the value last assigned, not
                // what the user typed.
                textBox_Url.Text = _bookmarkUrl;
            }
        }

        private bool _infoChangeConfirm;
        public bool InfoChangeConfirm
        {
            // Write-only: the value is read only inside the form.
            set { _infoChangeConfirm = value; }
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
