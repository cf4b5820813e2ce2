/*
 * Lays out one day's calendar entries for a day or week view. Timed entries become WeekAndDayItem
 * boxes on ItemCanvas, placed by minute at 37/30 pixels per minute. Entries that are all-day, or
 * that end after the midnight following their start, go into an all-day ListBox, which the caller
 * may share. CurrentDate is coerced to midnight, and changing it clears the canvas and the all-day
 * list, so the entries must be loaded again after a date change. Selecting or double-clicking an
 * entry in the all-day list raises OnItemSelected or OnItemDoubleClick, and TimeOf turns a canvas
 * height back into a half-hour time.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PriviZo.Core.Provider.Organizer;

namespace PriviZo.Core.Provider.UI
{
    public class TimeSelectedChangedRoutedEventArgs : RoutedEventArgs
    {
        public TimeSelectedChangedRoutedEventArgs(RoutedEvent routedEvent)
            : base(routedEvent)
        {
        }

        private TimeSpan _newTime;

        public TimeSpan NewTime { set { _newTime = value; } }

        private TimeSpan _oldTime;

        public TimeSpan OldTime { set { _oldTime = value; } }
    }
    
    public partial class WeekAndDayItemsControl : UserControl
    {
        /// <summary>
        /// The least height of a timed entry in pixels, which is also the height of thirty minutes.
        /// </summary>
        internal const int WeekItemMinHeight=37 ;

        /// <summary>
        /// The parameterless constructor makes this control's own list; the other constructor fills
        /// and clears the caller's list.
        /// </summary>
        private System.Windows.Controls.ListBox _allDayList = null;

        public WeekAndDayItemsControl()
        {
            this.InitializeComponent();
            _allDayList = new System.Windows.Controls.ListBox();

            _allDayList.MouseDoubleClick += new MouseButtonEventHandler(_allDayList_MouseDoubleClick);
            _allDayList.SelectionChanged += new SelectionChangedEventHandler(_allDayList_SelectionChanged);
        }

        /// <summary>
        /// The height of a minute, shared by every instance: an item of the least height lasts half an hour.
        /// </summary>
        private static Double _minPer=WeekItemMinHeight / 30d;

        /// <summary>
        /// The width given to the constructor, across which overlapping groups are arranged; it
        /// stays 0 with the parameterless constructor.
        /// </summary>
        double tmpWidth = 0;
        public WeekAndDayItemsControl(DateTime currentTime,double width, System.Windows.Controls.ListBox allDayList)
        {
            this.InitializeComponent();
            tmpWidth = width;
            this.Width = width;

            // _allDayList must be set before CurrentDate, because a date change runs ClearItems,
            // which clears this list.
            _allDayList = allDayList;
            CurrentDate = currentTime;
            _allDayList.MouseDoubleClick += new MouseButtonEventHandler(_allDayList_MouseDoubleClick);
            _allDayList.SelectionChanged += new SelectionChangedEventHandler(_allDayList_SelectionChanged);
        }

        public event EventHandler<CalendarEventArgs> OnItemSelected;

        public event EventHandler<CalendarEventArgs> OnItemDoubleClick;

        /// <summary>
        /// The coerce callback strips the time, so a new time on the same day does not count as a
        /// change and keeps the entries.
        /// </summary>
        public static readonly DependencyProperty CurrentDateProperty =
         DependencyProperty.Register("CurrentDate", typeof(DateTime), typeof(WeekAndDayItemsControl),
         new FrameworkPropertyMetadata(new PropertyChangedCallback(ChangeCurrentDate), new CoerceValueCallback(CoersedProperty)));

        public DateTime CurrentDate
        {
            get { return (DateTime)GetValue(CurrentDateProperty); }
            set { SetValue(CurrentDateProperty, value); }
        }

        /// <summary>
        /// The time of the day at the height y, to the nearest half hour.
        /// </summary>
        internal DateTime TimeOf(double y)
        {
            // With y = 100: 100 / (37/30) is about 81.1 minutes, or 2.70 half hours, which rounds
            // to 3, giving 90 minutes or 01:30. Math.Round sends midpoints to even, so 75 minutes
            // (2.5) gives 60.
            double minutes = Math.Round(y / _minPer / 30) * 30;
            // Clamped to 0..1440 minutes, so a y below zero gives midnight and one past the canvas
            // gives the next day's midnight.
            return CurrentDate.AddMinutes(Math.Max(0, Math.Min(24 * 60, minutes)));
        }

        private static object CoersedProperty(DependencyObject d, object value)
        {
            return ((DateTime)value).Date;
        }

        /// <summary>
        /// The entries shown belong to the old date.
        /// </summary>
        private static void ChangeCurrentDate(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((WeekAndDayItemsControl)d).ClearItems();
        }

        private void ClearItems()
        {
            ItemCanvas.Children.Clear();
            _allDayList.Items.Clear();
        }

        /// <summary>
        /// Shows the day's entries: all-day ones in the all-day list, the others by their time,
        /// overlapping ones side by side.
        /// </summary>
        public void LoadItems(IEnumerable<ICalendarItem> items)
        {
            ClearItems();
            List<WeekAndDayItem> dayItems = new List<WeekAndDayItem>();
            foreach (ICalendarItem item in items)
            {
                // The test is strictly greater, so an entry ending exactly at the next midnight
                // stays timed, while one ending at 00:30 the next day goes to the all-day list.
                if (item.IsAllDay || item.EndTime > item.StartTime.Date.AddDays(1))
                {
                    _allDayList.Items.Add(item);
                    continue;
                }
                WeekAndDayItem dayItem = new WeekAndDayItem(item.Subject, item.Location) { Tag = item };
                // 09:00 is 540 minutes, or 666 pixels from the top. A 15-minute entry would be
                // 18.5 pixels tall, so it is raised to 37 and looks half an hour long.
                Canvas.SetTop(dayItem, item.StartTime.TimeOfDay.TotalMinutes * _minPer);
                dayItem.Height = Math.Max(WeekItemMinHeight, (item.EndTime - item.StartTime).TotalMinutes * _minPer);
                ItemCanvas.Children.Add(dayItem);
                dayItems.Add(dayItem);
            }
            // Sorting by top lets each group collect neighbouring entries in start order.
            dayItems.Sort((a, b) => Canvas.GetTop(a).CompareTo(Canvas.GetTop(b)));
            ConflictItems group = null;
            foreach (WeekAndDayItem dayItem in dayItems)
            {
                // While ConflictItems.IsConflict accepts the next entry, that entry joins the
                // current group; otherwise the group is arranged across 0..tmpWidth and a new
                // group starts with this entry.
                if (group != null && group.IsConflict(dayItem))
                {
                    group.Add(dayItem);
                    continue;
                }
                if (group != null)
                    group.Arrange(0, tmpWidth);
                group = new ConflictItems(dayItem);
            }
            // The loop arranges a group only when a later one starts, so the last group is
            // arranged here; a day without timed entries has none.
            if (group != null)
                group.Arrange(0, tmpWidth);
        }

        private void _allDayList_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            ICalendarItem item = _allDayList.SelectedItem as ICalendarItem;
            // The event is raised only when the selected row is an ICalendarItem and a handler is
            // attached.
            if (item != null && OnItemDoubleClick != null)
                OnItemDoubleClick(this, new CalendarEventArgs(CalendarAction.DoubleClick) { Item = item });
        }

        private void _allDayList_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            ICalendarItem item = _allDayList.SelectedItem as ICalendarItem;
            if (item != null && OnItemSelected != null)
                OnItemSelected(this, new CalendarEventArgs(CalendarAction.Selected) { Item = item });
        }
    }
}
