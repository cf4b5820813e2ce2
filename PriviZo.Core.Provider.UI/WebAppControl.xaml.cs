/*
 * Hosts a SimpleWebBrowser declared in the XAML and exposes it through AppWebBrowser for callers.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Interaction logic for WebAppControl.xaml
    /// </summary>
    public partial class WebAppControl : UserControl
    {
        public WebAppControl()
        {
            InitializeComponent();
        }

        public SimpleWebBrowser AppWebBrowser
        {
            get { return browser; }
        }
    }
}
