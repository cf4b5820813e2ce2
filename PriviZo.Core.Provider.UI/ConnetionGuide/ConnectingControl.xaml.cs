/*
 * A user control whose code only loads its XAML content, with no logic of its own.
 */
using System.Windows;
using System.Windows.Controls;


namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
    /// <summary>
    /// ConnectingControl.xaml 的交互逻辑
    /// </summary>
    public partial class ConnectingControl : UserControl
    {
        public ConnectingControl()
        {
            InitializeComponent();
        }
    }
}
