/*
 * Progress overlay with an info line, a progress bar and a percent label that the Maximum and
 * Value setters keep current; Close only collapses the control.
 */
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
        public void Close()
        {
            this.Visibility = Visibility.Collapsed;
        }

        public double Maximum
        {
            get { return progressBar1.Maximum; }
            // WPF's ProgressBar coerces Value into its Minimum–Maximum range, so lowering Maximum
            // can lower Value too; the percent is refreshed either way.
            set { progressBar1.Maximum = value; ShowPercent(); }
        }
        public double Value
        {
            get { return progressBar1.Value; }
            set { progressBar1.Value = value; ShowPercent(); }
        }
        public string CustomerInfo
        {
            get { return textBlock_Info.Text; }
            set { textBlock_Info.Text = value; }
        }
        public bool PercentTextVisible
        {
            get { return progressText.Visibility == Visibility.Visible; }
            set { progressText.Visibility = value ? Visibility.Visible : Visibility.Collapsed; }
        }

        private void ShowPercent()
        {
            // Truncates instead of rounding, and blanks the text when Maximum is 0 or less instead
            // of dividing. Example: Value 37.9 of 50 gives 75.8, shown as "75%".
            progressText.Text = Maximum > 0 ? (int)(Value * 100 / Maximum) + "%" : "";
        }
    }
}
