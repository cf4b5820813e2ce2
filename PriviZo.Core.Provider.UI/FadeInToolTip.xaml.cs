/*
 * Starts the FadeGrid-based tooltip fully transparent, so it stays invisible until its opacity is
 * raised.
 */
using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public partial class FadeInToolTip : WPFUILib.FadeGrid
    {
        public FadeInToolTip()
        {
            InitializeComponent();

            this.Opacity = 0f;
        }
    }
}
