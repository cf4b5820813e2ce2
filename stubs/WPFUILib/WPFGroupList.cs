// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;
using System.Collections.ObjectModel;
using System.Windows.Controls;
using System.Windows.Markup;

namespace WPFUILib
{
    /// <summary>A list of item groups with one selected item across all groups.</summary>
    [ContentProperty("Groups")]
    public class WPFGroupList : ItemsControl
    {
        public WPFGroupList()
        {
            Groups = new ObservableCollection<WPFGroup>();
            Groups.CollectionChanged += (s, e) =>
            {
                if (e.NewItems != null)
                    foreach (WPFGroup group in e.NewItems) group.Owner = this;
            };
            ItemsSource = Groups;
        }

        public ObservableCollection<WPFGroup> Groups { get; private set; }

        public WPFGroupItem SelectedItem { get; private set; }

        /// <summary>Setting true selects the first item when none is selected.</summary>
        public bool Selected
        {
            get { return SelectedItem != null; }
            set
            {
                if (value && SelectedItem == null && Groups.Count > 0 && Groups[0].Items.Count > 0)
                    Groups[0].Items[0].IsSelected = true;
            }
        }

        public event EventHandler<WPFGroupSelectedChangedEventArgs> SelectionChanged;

        internal void OnItemSelected(WPFGroupItem item)
        {
            foreach (WPFGroup group in Groups)
                foreach (WPFGroupItem other in group.Items)
                    if (other != item) other.IsSelected = false;
            SelectedItem = item;
            SelectionChanged?.Invoke(this, new WPFGroupSelectedChangedEventArgs(item));
        }
    }
}
