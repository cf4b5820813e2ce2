// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows;
using System.Windows.Media;

namespace WPFUILib
{
    public static class WPFUILibHelper
    {
        /// <summary>The nearest ancestor of type T in the visual or logical tree, or null.</summary>
        public static T FindParentObject<T>(DependencyObject element) where T : DependencyObject
        {
            for (DependencyObject parent = element; parent != null; )
            {
                parent = parent is Visual ? VisualTreeHelper.GetParent(parent) ?? LogicalTreeHelper.GetParent(parent) : LogicalTreeHelper.GetParent(parent);
                if (parent is T) return (T)parent;
            }
            return null;
        }
    }
}
