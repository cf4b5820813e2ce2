using System;
using System.Windows;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Base form for feature windows. Subclasses override ChangeLanguage to refresh their text.
    /// </summary>
    public class FuncBaseForm : WPFBaseForm
    {
        public FuncBaseForm()
        {
        }

        /// <summary>
        /// Only forwards to ChangeLanguage; it does something only if it is subscribed to a
        /// language-change event.
        /// </summary>
        private void LanguageService_LanguageChanged(object sender, System.EventArgs e)
        {
            ChangeLanguage();
        }

        public virtual void ChangeLanguage()
        {
        }
    }
}
