// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Windows.Controls;

namespace WPFUILib
{
    /// <summary>A thumbnail list: a ListView whose items an ImageLoader fills with images.</summary>
    public class ImageListView : UserControl
    {
        public ImageListView()
        {
            ListView = new ListView();
            Content = ListView;
        }

        public ListView ListView { get; private set; }
    }
}
