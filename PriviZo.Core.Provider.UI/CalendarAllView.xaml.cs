using System;
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows;
using System.Windows.Media.Animation;
using PriviZo.Core.Provider.Organizer;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// CalendarAllView.xaml 的交互逻辑
    /// </summary>
    public partial class CalendarAllView : UserControl, IComparer<DateTime>
    {
        /// <summary>
        /// Raised when an item asks to edit a calendar entry.
        /// </summary>
        public event EventHandler<CalendarEventArgs> OnEditCalendar;

        public CalendarAllView()
        {
            InitializeComponent();
        }

        private ICalendarProvider _calendarProvider;

        /// <summary>
        /// The phone's calendar, handed in by the caller; setting it lists the entries.
        /// </summary>
        public ICalendarProvider CalendarProvider
        {
            get { return _calendarProvider; }
            set
            {
                _calendarProvider = value;
                Refresh();
            }
        }

        /// <summary>
        /// Lists every entry of the calendar, a group a day in date order.
        /// </summary>
        public void Refresh()
        {
            ItemPanel.Children.Clear();
            SortedDictionary<DateTime, List<ICalendarItem>> days = new SortedDictionary<DateTime, List<ICalendarItem>>(this);
            foreach (ICalendarItem item in _calendarProvider.GetCalendarItems(DateTime.MinValue, DateTime.MaxValue))
            {
                List<ICalendarItem> list;
                if (!days.TryGetValue(item.StartTime, out list))
                    days.Add(item.StartTime, list = new List<ICalendarItem>());
                list.Add(item);
            }
            foreach (KeyValuePair<DateTime, List<ICalendarItem>> day in days)
            {
                CalendarAllViewItem viewItem = new CalendarAllViewItem();
                viewItem.SetItems(day.Key, day.Value);
                viewItem.IsExpanded = true;
                viewItem.OnEditCalendar += (s, e) => { if (OnEditCalendar != null) OnEditCalendar(this, e); };
                viewItem.OnSelectedItem += viewItem_OnSelectedItem;
                ItemPanel.Children.Add(viewItem);
            }
        }

        /// <summary>
        /// Orders the days: entries of one day compare equal, so they fall into one group.
        /// </summary>
        public int Compare(DateTime x, DateTime y)
        {
            return x.Date.CompareTo(y.Date);
        }

        /// <summary>
        /// One entry is selected in the whole view.
        /// </summary>
        private void viewItem_OnSelectedItem(object sender, EventArgs e)
        {
            foreach (CalendarAllViewItem viewItem in ItemPanel.Children)
                if (viewItem != sender)
                    viewItem.SetSelectedIndex(-1);
            if (OnEditCalendar != null)
                OnEditCalendar(this, new CalendarEventArgs(CalendarAction.Selected) { Item = ((CalendarAllViewItem)sender).SelectedItem });
        }
    }
}
