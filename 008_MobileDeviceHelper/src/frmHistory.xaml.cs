using System.Windows.Controls;
using System.Windows;
using WPFUILib;

namespace MobileDeviceHelper
{
    public partial class frmAbout : WPFBaseForm
    {
        /// <summary>
        /// Holds the only instance; it stays null until the window is first created.
        /// </summary>
        static frmAbout mInstance = null;
    }
}
