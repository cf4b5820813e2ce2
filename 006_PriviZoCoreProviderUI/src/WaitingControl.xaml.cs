using System.Windows.Controls;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Interaction logic for WaitingControl.xaml
    /// </summary>
    public partial class WaitingControl : UserControl
    {
        internal TextBlock textBlock_Info;
        internal ProgressBar progressBar1;
        internal TextBlock progressText;

        public WaitingControl()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Only collapses the control; it stays in the tree and can be shown again.
        /// </summary>
        public void Close()
        {
            this.Visibility = Visibility.Collapsed;
        }

        /// <summary>
        /// Maximum and Value are plain properties, not dependency properties, so changing them
        /// raises no binding update by itself.
        /// </summary>
        public double Maximum { get; set; }
        public double Value { get; set; }
        public string CustomerInfo { get; set; }
        public bool PercentTextVisible { get; set; }
    }
}
