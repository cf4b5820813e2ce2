/*
 * Builds the control's content in code: a vertically centred stack of info text, progress bar, and
 * hidden progress text.
 */
using System.Windows;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// The view of WaitingControl, built in code because the control declares its elements itself.
    /// </summary>
    public partial class WaitingControl
    {
        private void InitializeComponent()
        {
            textBlock_Info = new TextBlock { HorizontalAlignment = HorizontalAlignment.Center };
            progressBar1 = new ProgressBar { Height = 16, Width = 200 };
            progressText = new TextBlock { HorizontalAlignment = HorizontalAlignment.Center, Visibility = Visibility.Collapsed };
            StackPanel panel = new StackPanel { VerticalAlignment = VerticalAlignment.Center };
            panel.Children.Add(textBlock_Info);
            panel.Children.Add(progressBar1);
            panel.Children.Add(progressText);
            Content = panel;
        }
    }
}
