// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;

namespace WPFUILib
{
    /// <summary>Raised before an item's image is loaded; the handler sets the file to load it from.</summary>
    public class LoadItemEventArgs : EventArgs
    {
        public LoadItemEventArgs(object item)
        {
            Item = item;
        }

        public object Item { get; private set; }

        public string ImagePath { get; set; }
    }
}
