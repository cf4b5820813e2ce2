// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows.Forms.Integration;

namespace WPFUILib
{
    /// <summary>Hosts a Windows Forms WebBrowser in WPF.</summary>
    public class SimpleWebBrowser : WindowsFormsHost
    {
        public SimpleWebBrowser()
        {
            Browser = new System.Windows.Forms.WebBrowser();
            Child = Browser;
        }

        public System.Windows.Forms.WebBrowser Browser { get; private set; }
    }
}
