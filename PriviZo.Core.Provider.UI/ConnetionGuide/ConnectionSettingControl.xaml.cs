using System.Windows;
using System.Windows.Controls;
using System;


namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
    /// <summary>
    /// ConnectionSettingControl.xaml 的交互逻辑
    /// </summary>
    public partial class ConnectionSettingControl : UserControl
    {
        /// <summary>
        /// The only content is one button, wired to SettingClick in XAML.
        /// </summary>
        public ConnectionSettingControl()
        {
            InitializeComponent();
        }

        #region

        /// <summary>
        /// Raised once the user has set the phone up as the page shows; the host connects again.
        /// </summary>
        public event EventHandler SettingDone;

        private void SettingClick(object sender, RoutedEventArgs e)
        {
            if (SettingDone != null)
                SettingDone(this, EventArgs.Empty);
        }

        #endregion

    }
}
