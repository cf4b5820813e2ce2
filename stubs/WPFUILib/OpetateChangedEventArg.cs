// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;

namespace WPFUILib
{
    /// <summary>Raised when the operation chosen on a list row changes.</summary>
    public class OpetateChangedEventArg : EventArgs
    {
    }
}
