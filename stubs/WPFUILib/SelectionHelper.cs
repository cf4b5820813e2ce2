// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows;
using System.Windows.Controls;

namespace WPFUILib
{
    /// <summary>EnableSelection, set on a list, lets the user select several items.</summary>
    public static class SelectionHelper
    {
        public static readonly DependencyProperty EnableSelectionProperty = DependencyProperty.RegisterAttached(
            "EnableSelection", typeof(bool), typeof(SelectionHelper),
            new PropertyMetadata(false, (d, e) =>
            {
                ListBox list = d as ListBox;
                if (list != null)
                    list.SelectionMode = (bool)e.NewValue ? SelectionMode.Extended : SelectionMode.Single;
            }));
    }
}
