/*
 * A navigation bar around a SimpleWebBrowser. The WinForms browser's progress and history events
 * are copied into dependency properties that the bar's XAML can bind to: progress, bar visibility,
 * back and forward enabled, and status text. The back, forward and refresh buttons call the
 * browser directly. Url reads and sets the browser's address.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Windows.Threading;

namespace PriviZo.Core.Provider.UI.Common
{
    /// <summary>
    /// BrowserNavagator.xaml 的交互逻辑
    /// </summary>
    public partial class BrowserNavagator : UserControl
    {
        public BrowserNavagator()
        {
            InitializeComponent();
            // The handlers are attached once, to the browser created by InitializeComponent.
            this.browser.Browser.ProgressChanged += new System.Windows.Forms.WebBrowserProgressChangedEventHandler(Browser_ProgressChanged);
            this.browser.Browser.CanGoBackChanged += new EventHandler(Browser_CanGoBackChanged);
            this.browser.Browser.CanGoForwardChanged += new EventHandler(Browser_CanGoForwardChanged);
        }
        /// <summary>
        /// A current progress of zero or less hides the bar. For example, 50 of 100 shows the bar
        /// and a status text naming the page's URL, while 100 of 100 clears the status text but
        /// keeps the bar visible.
        /// </summary>
        private void Browser_ProgressChanged(object sender, System.Windows.Forms.WebBrowserProgressChangedEventArgs e)
        {
            this.ProgressMaximum = e.MaximumProgress;
            this.ProgressValue = e.CurrentProgress;

            if (e.CurrentProgress <= 0)
            {
                this.ProgressVisibility = System.Windows.Visibility.Collapsed;
            }
            else {
                this.ProgressVisibility = System.Windows.Visibility.Visible;
            }

            if (e.CurrentProgress >= e.MaximumProgress)
            {
                this.StatusText = "";
            }
            else {
                this.StatusText = "正在下载" + browser.Browser.Url.ToString() + " ...";
            }
        }
        private void Browser_CanGoBackChanged(object sender, EventArgs e)
        {
            // The back button follows the browser's history. The next button is handled the same
            // way in the handler below.
            this.PreviousButtonEnabled = browser.Browser.CanGoBack;
        }
        private void Browser_CanGoForwardChanged(object sender, EventArgs e)
        {
            this.NextButtonEnabled = browser.Browser.CanGoForward;
        }

        private void Previous_Click(object sender, RoutedEventArgs e)
        {
            // WinForms GoBack does nothing and returns false when there is no page to go back to.
            // GoForward behaves the same way.
            browser.Browser.GoBack();
        }

        private void Next_Click(object sender, RoutedEventArgs e)
        {
            browser.Browser.GoForward();
        }

        private void Refresh_Click(object sender, RoutedEventArgs e)
        {
            browser.Browser.Refresh();
        }

        #region public function
        #region [ ProgressMaximum ]
        public double ProgressMaximum
        {
            get { return (double)GetValue(ProgressMaximumProperty); }
            set { SetValue(ProgressMaximumProperty, value); }
        }

        /// <summary>
        /// These properties are registered without metadata, so they start at their type defaults:
        /// 0 for progress, Visible for the bar, disabled buttons and a null StatusText.
        /// </summary>
        public static readonly DependencyProperty ProgressMaximumProperty =
            DependencyProperty.Register("ProgressMaximum", typeof(double), typeof(BrowserNavagator));
        #endregion

        #region [ ProgressValue ]
        public double ProgressValue
        {
            get { return (double)GetValue(ProgressValueProperty); }
            set { SetValue(ProgressValueProperty, value); }
        }

        public static readonly DependencyProperty ProgressValueProperty =
            DependencyProperty.Register("ProgressValue", typeof(double), typeof(BrowserNavagator));
        #endregion

        #region [ ProgressVisibility ]
        public Visibility ProgressVisibility
        {
            get { return (Visibility)GetValue(ProgressVisibilityProperty); }
            set { SetValue(ProgressVisibilityProperty, value); }
        }

        public static readonly DependencyProperty ProgressVisibilityProperty =
            DependencyProperty.Register("ProgressVisibility", typeof(Visibility), typeof(BrowserNavagator));
        #endregion

        #region [ PreviousButtonEnabled ]
        public bool PreviousButtonEnabled
        {
            get { return (bool)GetValue(PreviousButtonEnabledProperty); }
            set { SetValue(PreviousButtonEnabledProperty, value); }
        }

        public static readonly DependencyProperty PreviousButtonEnabledProperty =
            DependencyProperty.Register("PreviousButtonEnabled", typeof(bool), typeof(BrowserNavagator));
        #endregion

        #region [ NextButtonEnabled ]
        public bool NextButtonEnabled
        {
            get { return (bool)GetValue(NextButtonEnabledProperty); }
            set { SetValue(NextButtonEnabledProperty, value); }
        }

        public static readonly DependencyProperty NextButtonEnabledProperty =
            DependencyProperty.Register("NextButtonEnabled", typeof(bool), typeof(BrowserNavagator));
        #endregion

        #region [ StatusText ]
        public string StatusText
        {
            get { return (string)GetValue(StatusTextProperty); }
            set { SetValue(StatusTextProperty, value); }
        }

        public static readonly DependencyProperty StatusTextProperty =
            DependencyProperty.Register("StatusText", typeof(string), typeof(BrowserNavagator));
        #endregion

        #region [ SimpleBrowser ]
        public SimpleWebBrowser SimpleBrowser
        {
            get { return browser; }
        }
        #endregion

        #region Url
        /// <summary>
        /// Setting Url makes the WinForms browser navigate to it. It reads null before the first
        /// page.
        /// </summary>
        public Uri Url
        {
            get
            {
                return browser.Browser.Url;
            }
            set
            {
                browser.Browser.Url = value;
            }
        }
        #endregion
        #endregion
    }
}
