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

        /// <summary>Shows the about box, creating it the first time.</summary>
        public static void ShowForm()
        {
            if (mInstance == null)
                mInstance = new frmAbout();
            mInstance.Show();
            mInstance.Activate();
        }
    }
}
