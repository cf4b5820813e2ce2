/*
 * One day's group in the all-entries calendar view: a header button showing the date, and a list
 * of that day's entries. SetItems fills an observable collection that the list is bound to, and
 * IsExpanded shows or hides the list. Selecting an entry raises OnSelectedItem, so the parent can
 * clear the other groups through SetSelectedIndex(-1). Double-clicking an entry raises
 * OnEditCalendar with the DoubleClick action and that entry.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using PriviZo.Core.Provider.Organizer;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Input;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CalendarAllViewItem.xaml 的交互逻辑
    /// </summary>
    public partial class CalendarAllViewItem : UserControl
    {
        private DateTime _itemDate;

        public event EventHandler<CalendarEventArgs> OnEditCalendar;
        public event EventHandler OnSelectedItem;
        /// <summary>
        /// IsExpandedChanged runs when the dependency property changes, through the CLR IsExpanded
        /// property below too.
        /// </summary>
        public static readonly DependencyProperty IsExpandedProperty = DependencyProperty.Register("IsExpanded", typeof(bool), typeof(CalendarAllViewItem), new PropertyMetadata(IsExpandedChanged));

        public CalendarAllViewItem()
        {
            InitializeComponent();
            lstView.MouseDoubleClick += new MouseButtonEventHandler(lstView_MouseDoubleClick);
            lstView.SelectionChanged += new SelectionChangedEventHandler(lstView_SelectionChanged);
            lstView.ItemsSource = _ItemSource;
        }

        /// <summary>
        /// Field initializers run before the constructor body, so the collection already exists
        /// when it becomes the list's ItemsSource; later Clear and Add calls show up in the list.
        /// </summary>
        private ObservableCollection<ICalendarItem> _ItemSource = new ObservableCollection<ICalendarItem>();

        public bool IsExpanded
        {
            get { return (bool)GetValue(IsExpandedProperty); }
            set { SetValue(IsExpandedProperty, value); }
        }

        public ICalendarItem SelectedItem
        {
            get { return lstView.SelectedItem as ICalendarItem; }
        }

        /// <summary>
        /// Shows the day's entries under its date, in time order.
        /// </summary>
        public void SetItems(DateTime date, List<ICalendarItem> items)
        {
            _itemDate = date.Date;
            btnHeader.Content = _itemDate.ToString("D");
            // This sorts the caller's list in place, by start time within the day.
            items.Sort((a, b) => a.StartTime.CompareTo(b.StartTime));
            // Clearing first means a second call replaces the entries instead of adding to them.
            _ItemSource.Clear();
            items.ForEach(_ItemSource.Add);
        }

        private static void IsExpandedChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((CalendarAllViewItem)d).lstView.Visibility = (bool)e.NewValue ? Visibility.Visible : Visibility.Collapsed;
        }

        private void lstView_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (SelectedItem != null && OnEditCalendar != null)
                OnEditCalendar(this, new CalendarEventArgs(CalendarAction.DoubleClick) { Item = SelectedItem });
        }

        private void lstView_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The null check skips the event when the selection is cleared, for example by
            // SetSelectedIndex(-1) from the parent, so clearing other groups does not raise
            // selection again.
            if (SelectedItem != null && OnSelectedItem != null)
                OnSelectedItem(this, EventArgs.Empty);
        }

        /// <summary>
        /// -1 clears the selection. An index out of range throws.
        /// </summary>
        public void SetSelectedIndex(int index)
        {
            lstView.SelectedIndex = index;
        }
    }
}
