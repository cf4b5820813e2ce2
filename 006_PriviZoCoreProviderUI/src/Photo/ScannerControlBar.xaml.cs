using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Windows.Controls;
using System.Windows.Media.Effects;
using PriviZo.JigCore;
using PriviZo.Core.Provider;

namespace PriviZo.Core.Provider.UI.Photo
{
    public partial class ScannerControlBar : UserControl
    {
        public ScannerControlBar()
        {
            InitializeComponent();

        }
        private int startIndex;
        private int endIndex;
        private double targetLeft;
        /// <summary>
        /// The most thumbnails handled in the strip at one time.
        /// </summary>
        private const int MAX_COUNT = 15;
    }
}
