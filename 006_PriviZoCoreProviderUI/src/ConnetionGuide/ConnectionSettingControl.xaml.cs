using System.Windows;
using System.Windows.Controls;
using PriviZo.Core.Provider.Utility;
using PriviZo.Core.Provider.Web;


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

        private void SettingClick(object sender, RoutedEventArgs e)
        {
        }

        #endregion

    }
}
