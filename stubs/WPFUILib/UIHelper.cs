// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows;

namespace WPFUILib
{
    public static class UIHelper
    {
        /// <summary>The element itself or its nearest ancestor of type T, or null.</summary>
        public static T FindAnchestor<T>(DependencyObject element) where T : DependencyObject
        {
            return element as T ?? WPFUILibHelper.FindParentObject<T>(element);
        }
    }
}
