// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows.Controls;

namespace WPFUILib
{
    /// <summary>The list of media files of the selected group.</summary>
    public class MediaListView : ListView
    {
    }
}
