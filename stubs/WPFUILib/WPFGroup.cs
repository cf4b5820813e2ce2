// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Windows.Controls;
using System.Windows.Markup;

namespace WPFUILib
{
    /// <summary>A titled group of items in a WPFGroupList.</summary>
    [ContentProperty("Items")]
    public class WPFGroup : HeaderedContentControl
    {
        public WPFGroup()
        {
            Items = new ObservableCollection<WPFGroupItem>();
            Items.CollectionChanged += (s, e) =>
            {
                if (e.NewItems != null)
                    foreach (WPFGroupItem item in e.NewItems) item.Group = this;
            };
            Content = new ItemsControl { ItemsSource = Items };
        }

        internal WPFGroupList Owner { get; set; }

        public new ObservableCollection<WPFGroupItem> Items { get; private set; }
    }
}
