/*
 * Gives a cancel button whose text follows a language service that the host hands in. Setting
 * LanguageService applies that service's culture to the shared resources and relabels the button.
 * Each later LanguageChanged event relabels it again. Cancel closes the window found as the
 * control's owner.
 */
using System;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Framework.Service;
using System.Windows;
using System.Collections.Generic;

namespace PriviZo.Core.Provider.UI
{
    public partial class BugReportControl : UserControl
    {
        private List<System.Collections.Generic.KeyValuePair<string, string>> formUsrList;
        private List<string> toUsrList;
        private string bodyFileName;

        public BugReportControl()
        {
            InitializeComponent();
        }

        private WPFBaseForm mOwnerForm = null;

        /// <summary>
        /// The owner window is looked up on first use and cached; if the lookup gives null, it is
        /// tried again on the next read.
        /// </summary>
        protected WPFBaseForm OwnerForm
        {
            get
            {
                if (null == mOwnerForm)
                    mOwnerForm = WPFBaseForm.FindOwnerForm(this);
                return mOwnerForm;
            }
        }

        private System.Windows.Forms.Timer timer;

        private void Button_Cancel_Click(object sender, RoutedEventArgs e)
        {
            WPFBaseForm.FindOwnerForm(this).Close();
        }

        private void mLanguageService_LanguageChanged(object sender, EventArgs e)
        {
            SetInterface();
        }

        private LanguageService mLanguageService;

        /// <summary>
        /// Handed in by the host: the texts follow its language.
        /// </summary>
        public LanguageService LanguageService
        {
            // value must not be null, because its LanguageChanged event is subscribed to at once.
            set
            {
                mLanguageService = value;
                mLanguageService.LanguageChanged += mLanguageService_LanguageChanged;
                SetInterface();
            }
        }

        private void SetInterface()
        {
            // Resources.Culture is static, so this changes every later lookup through
            // Language.Resources, not only this control's texts.
            global::Language.Resources.Culture = mLanguageService.Culture;
            btnCancel.Content = global::Language.Resources.Common_Cancel;
        }
    }
}
