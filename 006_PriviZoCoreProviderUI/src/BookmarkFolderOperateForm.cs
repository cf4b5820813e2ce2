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
using PriviZo.Core.Provider;
using PriviZo.Core.Provider.Message;
using PriviZo.Core.Base;
using PriviZo.Core.Device.Info;
using System.Windows.Markup;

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
            set
            {
                _categoryTitle = value;
                // The field and the text box are set together, but edits typed into the box are
                // not copied back into the field.
                textBox_Title.Text = _categoryTitle;
            }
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
