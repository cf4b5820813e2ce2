/*
 * Code for the About window. The private constructor leaves creation to ShowForm and fills in the
 * current version when one is returned. Closing is handed to the base form's OnFormClosing.
 */
using System.Windows.Controls;
using System.Windows;
using WPFUILib;
using System.ComponentModel;

namespace MobileDeviceHelper
{
    public partial class frmAbout : WPFBaseForm
    {
        private frmAbout()
        {
            mBolAllowClose = false;
            this.InitializeComponent();

            string version = HttpUpdate.GetCurrentVersion();
            // When no version string comes back, the designed label text is left as it is.
            if (!string.IsNullOrEmpty(version))
                this.txtVersion.Text = "版本：V" + version;
        }

        private void btnActive_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void frmAbout_Closing(object sender, CancelEventArgs e)
        {
            // Passes the same cancel arguments on, so the base form can act on the close.
            this.OnFormClosing(e);
        }
    }
}
