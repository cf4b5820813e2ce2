/*
 * Click-to-sort for a GridView-based ListView. Setting the attached HeaderSort to true gives the
 * list its own SortInfo and a header click handler. Each column names its sort property through
 * the attached SortField. A click replaces the view's sort with one on that field and moves a
 * UIElementAdorner holding a ListSortDecorator arrow under the clicked header. SortInfo remembers
 * the last header and adorner, so the next click can flip the direction and remove the old arrow.
 */
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using System.ComponentModel;

namespace PriviZo.Core.Provider.UI.Common
{
    public partial class ListViewBehavior
    {
        /// <summary>
        /// Only a ListView reacts. On any other element, setting HeaderSort does nothing.
        /// </summary>
        public static readonly DependencyProperty HeaderSortProperty =
            DependencyProperty.RegisterAttached("HeaderSort", typeof(bool), typeof(ListViewBehavior),
            new FrameworkPropertyMetadata(false, new PropertyChangedCallback(SetHeaderSortCallback)));

        /// <summary>
        /// Read-only and internal, so only this class can attach or clear a list's SortInfo; others
        /// read it through GetSortInfo.
        /// </summary>
        internal static readonly DependencyPropertyKey SortInfoProperty
           = DependencyProperty.RegisterAttachedReadOnly("SortInfo", typeof(SortInfo), typeof(ListViewBehavior),
           new FrameworkPropertyMetadata(null));

        /// <summary>
        /// Set on a GridViewColumn, not on the list. A column without a SortField cannot be sorted
        /// by clicking.
        /// </summary>
        public static readonly DependencyProperty SortFieldProperty =
            DependencyProperty.RegisterAttached("SortField", typeof(string), typeof(ListViewBehavior));

        public static bool GetHeaderSort(DependencyObject obj) { return (bool)obj.GetValue(HeaderSortProperty); }
        public static void SetHeaderSort(DependencyObject obj, bool value) { obj.SetValue(HeaderSortProperty, value); }
        public static string GetSortField(DependencyObject obj) { return (string)obj.GetValue(SortFieldProperty); }
        public static void SetSortField(DependencyObject obj, string value) { obj.SetValue(SortFieldProperty, value); }
        public static SortInfo GetSortInfo(DependencyObject obj) { return (SortInfo)obj.GetValue(SortInfoProperty.DependencyProperty); }

        private static void SetHeaderSortCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ListView listView = d as ListView;
            if (listView == null) return;
            if ((bool)e.NewValue)
            {
                // A fresh SortInfo each time HeaderSort becomes true, so the previous sort column
                // and arrow are forgotten.
                listView.SetValue(SortInfoProperty, new SortInfo());
                listView.AddHandler(GridViewColumnHeader.ClickEvent, new RoutedEventHandler(ColumnHeader_Click));
            }
            else
            {
                // Removing uses a new delegate to the same static method, which matches the one
                // added, so the handler is really detached.
                listView.RemoveHandler(GridViewColumnHeader.ClickEvent, new RoutedEventHandler(ColumnHeader_Click));
                listView.ClearValue(SortInfoProperty);
            }
        }

        /// <summary>
        /// Sorts by the clicked column's SortField: a second click on the same column turns the
        /// direction round. The arrow moves to the clicked header.
        /// </summary>
        private static void ColumnHeader_Click(object sender, RoutedEventArgs e)
        {
            ListView listView = (ListView)sender;
            GridViewColumnHeader header = e.OriginalSource as GridViewColumnHeader;
            // Clicks on header padding, which has no Column, and clicks that did not come from a
            // header are ignored.
            if (header == null || header.Column == null) return;
            string field = GetSortField(header.Column);
            if (string.IsNullOrEmpty(field)) return;

            SortInfo info = GetSortInfo(listView);
            ListSortDirection direction = ListSortDirection.Ascending;
            // Worked example: the first click on column A sorts A ascending. A second click on A
            // finds A as LastSortColumn with an ascending arrow, so it sorts descending. A third
            // click on A returns to ascending. A click on column B after any of these sorts B
            // ascending.
            if (info.CurrentAdorner != null)
            {
                if (info.LastSortColumn == header
                    && ((ListSortDecorator)info.CurrentAdorner.Child).SortDirection == ListSortDirection.Ascending)
                    direction = ListSortDirection.Descending;
                // The old arrow is removed from the layer of the previous header, which may differ
                // from the header just clicked.
                AdornerLayer.GetAdornerLayer(info.LastSortColumn).Remove(info.CurrentAdorner);
            }

            // Clearing first keeps exactly one sort key, so sorts never stack across columns.
            listView.Items.SortDescriptions.Clear();
            listView.Items.SortDescriptions.Add(new SortDescription(field, direction));

            ListSortDecorator decorator = new ListSortDecorator();
            decorator.SortDirection = direction;
            // The arrow is hosted as an adorner on the header itself, so it draws below that
            // header without changing the column's template.
            UIElementAdorner adorner = new UIElementAdorner(header, decorator);
            AdornerLayer.GetAdornerLayer(header).Add(adorner);
            info.LastSortColumn = header;
            info.CurrentAdorner = adorner;
        }
    }

    /// <summary>
    /// Owns the SortDirection property that ListSortDecorator reuses through AddOwner.
    /// </summary>
    public static class ListBoxBehavior
    {
        /// <summary>
        /// The direction a sort arrow shows.
        /// </summary>
        public static readonly DependencyProperty SortDirectionProperty =
            DependencyProperty.RegisterAttached("SortDirection", typeof(ListSortDirection), typeof(ListBoxBehavior),
            new FrameworkPropertyMetadata(ListSortDirection.Ascending));
    }

    /// <summary>
    /// State for one list: the header sorted last and the adorner showing its arrow. Both are null
    /// until the first sort.
    /// </summary>
    public class SortInfo
    {
        GridViewColumnHeader lastSortColumn;
        UIElementAdorner currentAdorner;

        public GridViewColumnHeader LastSortColumn
        {
            get { return lastSortColumn; }
            set { lastSortColumn = value; }
        }

        public UIElementAdorner CurrentAdorner
        {
            get { return currentAdorner; }
            set { currentAdorner = value; }
        }
    }
    /// <summary>
    /// An adorner that lays out the adorned element at the top and one child element directly below
    /// it.
    /// </summary>
    public class UIElementAdorner : Adorner
    {
        private UIElement child;

        public UIElementAdorner(UIElement element, UIElement child)
            : base(element)
        {
            this.child = child;
            // The child is added as both a logical and a visual child, so it can inherit resources
            // and styles and is actually drawn.
            AddLogicalChild(child);
            AddVisualChild(child);
        }

        /// <summary>
        /// Fixed at one because the only visual child is the single child element, which
        /// GetVisualChild returns for any index.
        /// </summary>
        protected override int VisualChildrenCount
        {
            get { return 1; }
        }

        protected override System.Collections.IEnumerator LogicalChildren
        {
            get
            {
                ArrayList list = new ArrayList();
                list.Add(child);
                return list.GetEnumerator();
            }
        }

        protected override Size MeasureOverride(Size constraint)
        {
            child.Measure(constraint);
            // The adorned element is measured with the height that remains after the child's
            // desired height. The whole constraint is still returned as the adorner's size.
            AdornedElement.Measure(new Size(constraint.Width,
                                      constraint.Height - child.DesiredSize.Height));

            return constraint;
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            double x = 0, y = 0;

            ((FrameworkElement)child).Width = AdornedElement.RenderSize.Width;
            // The child is first made as wide as the adorned element. The element is then placed
            // at the origin at its current rendered size.
            AdornedElement.Arrange(new Rect(new Point(x, y), AdornedElement.RenderSize));
            y = AdornedElement.RenderSize.Height;

            // For example, with a header 24 high, the arrow's top edge sits at y = 24, directly
            // below it.
            child.Arrange(new Rect(new Point(x, y), child.DesiredSize));

            return finalSize;
        }

        protected override Visual GetVisualChild(int index)
        {
            return child;
        }

        public UIElement Child
        {
            get { return child; }
        }
    }

    /// <summary>
    /// 排序用的小箭头
    /// </summary>
    public class ListSortDecorator : Control
    {
        static ListSortDecorator()
        {
            // Points the default style key at this type, so the arrow's look comes from a style
            // keyed to ListSortDecorator.
            DefaultStyleKeyProperty.OverrideMetadata(typeof(ListSortDecorator), new FrameworkPropertyMetadata(typeof(ListSortDecorator)));
        }

        /// <summary>
        /// Shares the ListBoxBehavior property and its Ascending default instead of registering a
        /// new one.
        /// </summary>
        public static readonly DependencyProperty SortDirectionProperty =
            ListBoxBehavior.SortDirectionProperty.AddOwner(typeof(ListSortDecorator));

        public ListSortDirection SortDirection
        {
            get { return (ListSortDirection)GetValue(SortDirectionProperty); }
            set { SetValue(SortDirectionProperty, value); }
        }
    }
}
