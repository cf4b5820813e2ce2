/*
 * Adds click-to-sort to a ListView that uses a GridView. Setting the attached HeaderSort to true
 * gives the list a fresh AppSortInfo in the read-only SortInfo property and listens for clicks
 * that bubble up from its column headers. Each click reads the clicked column's
 * DisplayMemberBinding path, replaces the list's sort with that path, and moves an
 * AppUIElementAdorner that carries an AppListSortDecorator arrow onto that header. AppSortInfo
 * keeps the last header and its adorner between clicks, which is how a second click on the same
 * column flips the direction.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Documents;
using System.ComponentModel;

namespace PriviZo.Core.Provider.UI.Application
{
    public partial class AppListViewBehavior
    {
        /// <summary>
        /// Meant for a ListView; on any other element the change handler returns without doing
        /// anything.
        /// </summary>
        public static readonly DependencyProperty HeaderSortProperty = DependencyProperty.RegisterAttached("HeaderSort", typeof(bool), typeof(AppListViewBehavior), new UIPropertyMetadata(false, HeaderSortChanged));
        /// <summary>
        /// The key stays internal, so only this class can write SortInfo; readers use the public
        /// SortInfoProperty.
        /// </summary>
        internal static readonly DependencyPropertyKey SortInfoPropertyKey = DependencyProperty.RegisterAttachedReadOnly("SortInfo", typeof(AppSortInfo), typeof(AppListViewBehavior), new UIPropertyMetadata(null));
        public static readonly DependencyProperty SortInfoProperty = SortInfoPropertyKey.DependencyProperty;

        public static bool GetHeaderSort(DependencyObject obj)
        {
            return (bool)obj.GetValue(HeaderSortProperty);
        }

        public static void SetHeaderSort(DependencyObject obj, bool value)
        {
            obj.SetValue(HeaderSortProperty, value);
        }

        private static void HeaderSortChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ListView list = d as ListView;
            if (list == null)
                return;
            // Removing first means that switching the property on twice never adds a second
            // handler. Switching it off removes the handler but leaves the old SortInfo on the
            // list.
            list.RemoveHandler(GridViewColumnHeader.ClickEvent, new RoutedEventHandler(Header_Click));
            if ((bool)e.NewValue)
            {
                // Each switch-on starts a new AppSortInfo, so any column sorted earlier is
                // forgotten.
                list.SetValue(SortInfoPropertyKey, new AppSortInfo());
                list.AddHandler(GridViewColumnHeader.ClickEvent, new RoutedEventHandler(Header_Click));
            }
        }

        /// <summary>
        /// Sorts by the clicked column's bound property: ascending, or the other way round when the same
        /// column is clicked again. The arrow moves to the clicked header.
        /// </summary>
        private static void Header_Click(object sender, RoutedEventArgs e)
        {
            // The sender is the list the handler was added to; the clicked header arrives as
            // OriginalSource.
            ListView list = (ListView)sender;
            GridViewColumnHeader header = e.OriginalSource as GridViewColumnHeader;
            // Clicks on a header with no column, or on a column without a Binding in
            // DisplayMemberBinding, change nothing.
            Binding binding = header == null || header.Column == null ? null : header.Column.DisplayMemberBinding as Binding;
            if (binding == null)
                return;
            AppSortInfo info = (AppSortInfo)list.GetValue(SortInfoProperty);
            ListSortDirection direction = ListSortDirection.Ascending;
            if (info.CurrentAdorner != null)
            {
                // Example: click A, ascending; click A again, descending; click A once more,
                // ascending again; click B, ascending. Only a repeat on an ascending column turns
                // the sort round.
                if (info.LastSortColumn == header && ((AppListSortDecorator)info.CurrentAdorner.Child).SortDirection == ListSortDirection.Ascending)
                    direction = ListSortDirection.Descending;
                // The old arrow is taken out of its own header's layer before the new one is
                // added.
                AdornerLayer.GetAdornerLayer(info.LastSortColumn).Remove(info.CurrentAdorner);
            }
            info.LastSortColumn = header;
            info.CurrentAdorner = new AppUIElementAdorner(header, new AppListSortDecorator() { SortDirection = direction });
            AdornerLayer.GetAdornerLayer(header).Add(info.CurrentAdorner);
            // Clearing first keeps exactly one sort key, so only the clicked column orders the
            // items.
            list.Items.SortDescriptions.Clear();
            list.Items.SortDescriptions.Add(new SortDescription(binding.Path.Path, direction));
        }
    }
}
