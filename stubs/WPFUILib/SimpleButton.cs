// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows.Controls;

namespace WPFUILib
{
    /// <summary>A plain button.</summary>
    public class SimpleButton : Button
    {
    }
}
