// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;

namespace WPFUILib
{
    public class RichCommandButtonEventArgs : EventArgs
    {
    }
}
