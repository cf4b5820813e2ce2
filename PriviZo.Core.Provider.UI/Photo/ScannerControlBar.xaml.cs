/*
 * A photo thumbnail strip. The constructor replaces the inner ListView's panel with a horizontal
 * StackPanel, and SelectIndex selects a thumbnail and scrolls it into view.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Windows.Controls;
using System.Windows.Media.Effects;
using PriviZo.Core.Provider;

namespace PriviZo.Core.Provider.UI.Photo
{
    public partial class ScannerControlBar : UserControl
    {
        public ScannerControlBar()
        {
            InitializeComponent();
            // The thumbnails run in one row.
            FrameworkElementFactory row = new FrameworkElementFactory(typeof(StackPanel));
            row.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal);
            // The items panel must be a template, so the StackPanel is described through a
            // FrameworkElementFactory instead of being created directly.
            imageListView.ListView.ItemsPanel = new ItemsPanelTemplate(row);

        }
        private int startIndex;
        private int endIndex;
        private double targetLeft;
        private const int MAX_COUNT = 15;

        /// <summary>
        /// Selects the thumbnail of the photo shown and scrolls the strip to it.
        /// </summary>
        public void SelectIndex(int index)
        {
            imageListView.ListView.SelectedIndex = index;
            // An index of -1 clears the selection without scrolling.
            if (index >= 0)
                imageListView.ListView.ScrollIntoView(imageListView.ListView.SelectedItem);
        }
    }
}
