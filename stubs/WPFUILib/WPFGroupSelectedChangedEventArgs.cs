// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;

namespace WPFUILib
{
    public class WPFGroupSelectedChangedEventArgs : EventArgs
    {
        public WPFGroupSelectedChangedEventArgs(WPFGroupItem item)
        {
            Item = item;
        }

        /// <summary>The item that became selected.</summary>
        public WPFGroupItem Item { get; private set; }
    }
}
