using System.Windows.Controls;
using System.Windows;
using System.Windows.Controls.Primitives;
using System.Windows.Media.Animation;
using System.ComponentModel;

namespace PriviZo.Core.Provider.UI.Application
{
    public partial class AppListSortDecorator : Control
    {
        /// <summary>
        /// Ascending by default; SortDirectionChanged runs whenever the value changes.
        /// </summary>
        public static readonly DependencyProperty SortDirectionProperty = DependencyProperty.Register("SortDirection", typeof(ListSortDirection), typeof(AppListSortDecorator), new UIPropertyMetadata(ListSortDirection.Ascending, SortDirectionChanged));

        public ListSortDirection SortDirection { get; set; }

    }
}
