using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace PriviZo.Core.Provider.UI.Application
{
    public partial class AppListViewBehavior
    {
        /// <summary>
        /// An attached flag that is false by default; HeaderSortChanged runs whenever the flag
        /// changes.
        /// </summary>
        public static readonly DependencyProperty HeaderSortProperty = DependencyProperty.RegisterAttached("HeaderSort", typeof(bool), typeof(AppListViewBehavior), new UIPropertyMetadata(false, HeaderSortChanged));
        /// <summary>
        /// Only the key can set a read-only attached property, and the key is internal, so only
        /// this assembly can change the sort info.
        /// </summary>
        internal static readonly DependencyPropertyKey SortInfoProperty = DependencyProperty.RegisterAttachedReadOnly("SortInfo", typeof(AppSortInfo), typeof(AppListViewBehavior), new UIPropertyMetadata(null));
        /// <summary>
        /// The public read-only identifier that other code uses to get the sort info.
        /// </summary>
        public static readonly DependencyProperty SortFieldProperty = SortInfoProperty.DependencyProperty;
    }
}
