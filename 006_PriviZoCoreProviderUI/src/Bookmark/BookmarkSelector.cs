using System;
using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Device;
using PriviZo.Core.Provider;
using PriviZo.Core.Provider.Bookmark;
using System.ComponentModel;
using System.Windows.Interop;
using Utility.Extensions;
using PriviZo.Core.Provider.Message;
using PriviZo.Core.Provider.Contact;
using System.Windows.Markup;
using PriviZo.Core.Base;
using Framework.Win32;
using PriviZo.Core.Provider.LogSystem;

namespace PriviZo.Core.Provider.UI.Bookmark
{
    /// <summary>
    /// BookmarkSelector.xaml 的交互逻辑
    /// </summary>
    public partial class BookmarkSelector : WPFUILib.WPFBaseForm, IComponentConnector, IStyleConnector
    {
        private BookmarkTreeNode treeViewRoot;

        /// <summary>
        /// Starts out as an empty node rather than null.
        /// </summary>
        private BookmarkTreeNode context = new BookmarkTreeNode();

        private BackgroundWorker worker;

        #region DependencyProperty

        private SelectorType _selectorType; 
        public SelectorType SelectorType
        {
            // Write-only; set it before the selector is shown so it takes effect.
            set { _selectorType = value; }
        }

        /// <summary>
        /// Reapplies the selector's strings when the UI language is switched.
        /// </summary>
        void mLanguageService_LanguageChanged(object sender, EventArgs e)
        {
            ChangeLanguage();
        }
        #endregion
    }
}
