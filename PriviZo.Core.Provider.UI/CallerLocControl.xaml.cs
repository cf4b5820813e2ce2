/*
 * Shows where a phone number is registered. The trimmed text from txtNumber is passed to the
 * call-record provider's GetLocation, and the answer is written to txtLocation. The constructor
 * that takes the framework fetches the provider and the language service, then applies the
 * captions. SetInterface runs again on every LanguageChanged. The parameterless constructor only
 * builds the XAML and leaves both fields null, so on such an instance a query or a caption update
 * throws NullReferenceException.
 */
using System;
using System.Windows;
using System.Windows.Controls;

using PriviZo.Core.Provider.Backup;
using System.Windows.Markup;
using System.Globalization;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Provider.CallRecord;
using LanguageResources = Language.Resources;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CallerLocControl.xaml 的交互逻辑
    /// </summary>
    public partial class CallerLocControl : UserControl, IComponentConnector
    {
        #region constructor

        public CallerLocControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The caller hands in the framework: the look-up goes to its ICallRecordProvider.
        /// </summary>
        public CallerLocControl(IApplication application)
            : this()
        {
            mCallRecordProvider = application.GetProvider<ICallRecordProvider>();
            mLanguageService = application.GetService<LanguageService>();
            mLanguageService.LanguageChanged += CallerLocControl_LanguageChanged;
            // SetInterface is called here so the captions are set at construction, not only after
            // the first language change.
            SetInterface();
        }
        #endregion

        private ICallRecordProvider mCallRecordProvider;
        private LanguageService mLanguageService;
      
        #region private method
   
        /// <summary>
        /// 切换语言包
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CallerLocControl_LanguageChanged(object sender, EventArgs e)
        {
            // The language-change handler rebuilds the interface text through SetInterface.
            SetInterface();
        }

        private void SetInterface()
        {
            // The static resources culture is set first so the two lookups below return the
            // service's language.
            LanguageResources.Culture = mLanguageService.Culture;
            lblNumber.Text = LanguageResources.SMS_Number;
            btnQuery.Content = LanguageResources.CallerLoc_Query;
        }

        /// <summary>
        /// Shows where the number entered is registered.
        /// </summary>
        private void btnQuery_Click(object sender, RoutedEventArgs e)
        {
            string number = txtNumber.Text.Trim();
            // An empty or all-space entry returns before any look-up and leaves the previous
            // result on screen.
            if (number.Length == 0)
                return;
            CallerLocation location = mCallRecordProvider.GetLocation(number);
            // The converter is given CultureInfo.CurrentCulture, not the language service's
            // culture, so the two can differ.
            txtLocation.Text = location == null ? LanguageResources.CallerLoc_Unknown
                : (string)LocationToStringConverter.Instance.Convert(location, typeof(string), null, CultureInfo.CurrentCulture);
        }
        #endregion
    }
}
