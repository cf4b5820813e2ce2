// Stand-in for WPFUILib.SimpleButton of the maker's WPF control library (not served by any registry):
// a plain button (Click, MouseEnter, MouseLeave, MouseDown as a Button has them).
using System.Windows.Controls;

namespace WPFUILib
{
    public class SimpleButton : Button
    {
    }
}
