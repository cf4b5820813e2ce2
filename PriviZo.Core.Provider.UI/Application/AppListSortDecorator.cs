/*
 * Draws a small grey triangle that shows a column's sort direction. Changing SortDirection
 * invalidates the visual, so OnRender redraws the arrow. AppListViewBehavior places an instance on
 * the sorted header through an adorner.
 */
using System.Windows.Controls;
using System.Windows;
using System.Windows.Controls.Primitives;
using System.Windows.Media.Animation;
using System.ComponentModel;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI.Application
{
    public partial class AppListSortDecorator : Control
    {
        /// <summary>
        /// Ascending by default; SortDirectionChanged runs whenever the value changes.
        /// </summary>
        public static readonly DependencyProperty SortDirectionProperty = DependencyProperty.Register("SortDirection", typeof(ListSortDirection), typeof(AppListSortDecorator), new UIPropertyMetadata(ListSortDirection.Ascending, SortDirectionChanged));

        public ListSortDirection SortDirection
        {
            get { return (ListSortDirection)GetValue(SortDirectionProperty); }
            set { SetValue(SortDirectionProperty, value); }
        }

        public AppListSortDecorator()
        {
            // Five units tall holds the four-unit-high arrow; because it is not hit-testable,
            // clicks reach the header beneath.
            Height = 5;
            IsHitTestVisible = false;
        }

        private static void SortDirectionChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((AppListSortDecorator)d).InvalidateVisual();
        }

        /// <summary>
        /// The arrow, centred: pointing up when ascending, down when descending.
        /// </summary>
        protected override void OnRender(DrawingContext drawingContext)
        {
            // Shifts the eight-unit-wide path so its middle sits at the control's centre: a
            // 100-wide decorator draws the arrow from x 46 to 54.
            drawingContext.PushTransform(new TranslateTransform(ActualWidth / 2 - 4, 0));
            drawingContext.DrawGeometry(Brushes.Gray, null, Geometry.Parse(SortDirection == ListSortDirection.Ascending ? "M0,4 L4,0 L8,4 Z" : "M0,0 L4,4 L8,0 Z"));
            drawingContext.Pop();
        }

    }
}
