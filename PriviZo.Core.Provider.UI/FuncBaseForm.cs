/*
 * A form base class that keeps its texts in step with a LanguageService. Assigning a service
 * applies the current language at once and again on every LanguageChanged event. Subclasses put
 * their text updates in ChangeLanguage.
 */
using System;
using System.Windows;
using WPFUILib;
using PriviZo.Core.Framework.Service;

namespace PriviZo.Core.Provider.UI
{
    public class FuncBaseForm : WPFBaseForm
    {
        public FuncBaseForm()
        {
        }

        private LanguageService mLanguageService;

        /// <summary>
        /// Handed in by the caller: the form applies its texts now and again on each language change.
        /// </summary>
        public LanguageService LanguageService
        {
            get { return mLanguageService; }
            set
            {
                // Detaching from the old service first stops a replaced service from still driving
                // this form.
                if (mLanguageService != null)
                    mLanguageService.LanguageChanged -= LanguageService_LanguageChanged;
                mLanguageService = value;
                // Assigning null only detaches; ChangeLanguage is not called.
                if (value == null) return;
                value.LanguageChanged += LanguageService_LanguageChanged;
                ChangeLanguage();
            }
        }

        private void LanguageService_LanguageChanged(object sender, System.EventArgs e)
        {
            ChangeLanguage();
        }

        /// <summary>
        /// Does nothing here; subclasses override it to set their texts.
        /// </summary>
        public virtual void ChangeLanguage()
        {
        }
    }
}
