// Stand-in for WPFUILib.SimpleButton of the maker's WPF control library (not served by any registry).
using System.Windows.Controls;

namespace WPFUILib
{
    public class SimpleButton : Button { }
}
