/*
 * One day cell of a month calendar grid. Setting CalendarMonth, CalendarRow and CalendarColumn
 * makes OnCalendarChanged work out the cell's date, its header number and whether it lies outside
 * the month, and every property change ends in UpdateView, which sets the border, the header
 * colour and the close button's visibility. The owner fills the cell through LoadItems, and mouse
 * presses become OnDisplayAll, OnEditCalendar or a selection, found through the Tag of the clicked
 * element. The same control also serves as a popup listing a whole day, whose close button raises
 * OnCloseDisplay.
 */
using System;
using System.Collections.Generic;
using System.Windows.Media;
using PriviZo.Core.Provider.Organizer;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Receives the date of the cell whose DisplayAll text was clicked.
    /// </summary>
    internal delegate void DisplayAllHandle(DateTime currentTime);

    /// <summary>
    /// CalendarMonthDayItem.xaml 的交互逻辑
    /// </summary>
    public partial class CalendarMonthDayItem : UserControl
    {
        /// <summary>
        /// Entries a normal cell lists before the rest are counted in the DisplayAll text; a popup
        /// cell ignores this limit.
        /// </summary>
        private const int MaxListCount = 2;
        /// <summary>
        /// Set only by OnCalendarChanged; it stays DateTime.MinValue until CalendarMonth gets a
        /// value.
        /// </summary>
        private DateTime _currentDate;

        public static readonly DependencyProperty CalendarRowProperty;
        public static readonly DependencyProperty CalendarColumnProperty;
        public static readonly DependencyProperty CalendarMonthProperty;
        internal static readonly DependencyProperty IsBlackedOutProperty;
        internal static readonly DependencyProperty IsPopupProperty;
        internal static readonly DependencyProperty IsSelectedProperty;

        #region Constructor

        /// <summary>
        /// A change of the month, row or column moves the cell to another date; the others change its look.
        /// </summary>
        static CalendarMonthDayItem()
        {
            CalendarRowProperty = DependencyProperty.Register("CalendarRow", typeof(int), typeof(CalendarMonthDayItem), new PropertyMetadata(0, OnCalendarChanged));
            CalendarColumnProperty = DependencyProperty.Register("CalendarColumn", typeof(int), typeof(CalendarMonthDayItem), new PropertyMetadata(0, OnCalendarChanged));
            CalendarMonthProperty = DependencyProperty.Register("CalendarMonth", typeof(DateTime), typeof(CalendarMonthDayItem), new PropertyMetadata(DateTime.MinValue, OnCalendarChanged));
            IsBlackedOutProperty = DependencyProperty.Register("IsBlackedOut", typeof(bool), typeof(CalendarMonthDayItem), new PropertyMetadata(false, OnCalendarChanged));
            IsPopupProperty = DependencyProperty.Register("IsPopup", typeof(bool), typeof(CalendarMonthDayItem), new PropertyMetadata(false, OnCalendarChanged));
            IsSelectedProperty = DependencyProperty.Register("IsSelected", typeof(bool), typeof(CalendarMonthDayItem), new PropertyMetadata(false, OnCalendarChanged));
        }

        public CalendarMonthDayItem()
        {
            InitializeComponent();
            _currentDate = DateTime.MinValue;
            // OnMouseLeftButtonDown compares the clicked element's Tag with this marker to tell a
            // click on DisplayAll from one on an entry.
            DisplayAll.Tag = "DisplayAll";
            // The close button is visible only in the popup; it raises OnCloseDisplay with this
            // cell as sender.
            btnClose.Click += (s, e) => { if (OnCloseDisplay != null) OnCloseDisplay(this, EventArgs.Empty); };
            // Property callbacks run only when a value changes, so the look for the default values
            // is applied here once.
            UpdateView();
        }
        #endregion

        internal event DisplayAllHandle OnDisplayAll;
        internal event EventHandler OnCloseDisplay;
        public event EventHandler<CalendarEventArgs> OnEditCalendar;

        public DateTime CurrentDate
        {
            get { return _currentDate; }
        }

        public int CalendarRow
        {
            get { return (int)GetValue(CalendarRowProperty); }
            set { SetValue(CalendarRowProperty, value); }
        }

        public int CalendarColumn
        {
            get { return (int)GetValue(CalendarColumnProperty); }
            set { SetValue(CalendarColumnProperty, value); }
        }

        public DateTime CalendarMonth
        {
            get { return (DateTime)GetValue(CalendarMonthProperty); }
            set { SetValue(CalendarMonthProperty, value); }
        }

        public bool IsBlackedOut
        {
            get { return (bool)GetValue(IsBlackedOutProperty); }
            set { SetValue(IsBlackedOutProperty, value); }
        }

        public bool IsPopup
        {
            get { return (bool)GetValue(IsPopupProperty); }
            set { SetValue(IsPopupProperty, value); }
        }

        public bool IsSelected
        {
            get { return (bool)GetValue(IsSelectedProperty); }
            set { SetValue(IsSelectedProperty, value); }
        }

        /// <summary>
        /// The cell of row and column in the six weeks shown for CalendarMonth (weeks start on Sunday).
        /// </summary>
        private static void OnCalendarChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            CalendarMonthDayItem item = (CalendarMonthDayItem)d;
            // Only month, row and column move the date, and a month of MinValue means none is set
            // yet. Setting IsBlackedOut below re-enters this callback, which then skips this block
            // and only refreshes the view.
            if (e.Property != IsBlackedOutProperty && e.Property != IsPopupProperty && e.Property != IsSelectedProperty && item.CalendarMonth != DateTime.MinValue)
            {
                DateTime first = new DateTime(item.CalendarMonth.Year, item.CalendarMonth.Month, 1);
                // Column 0 is Sunday, so subtracting the 1st's weekday backs up to the Sunday that
                // starts its week. If the 1st is a Wednesday (DayOfWeek 3), row 0 column 0 gives
                // three days before the 1st, row 0 column 3 gives the 1st, and row 1 column 0
                // gives the 5th.
                item._currentDate = first.AddDays(item.CalendarRow * 7 + item.CalendarColumn - (int)first.DayOfWeek);
                item.DayItemHeader.Text = item._currentDate.Day.ToString();
                // Days of the neighbouring months in the first and last rows are greyed by
                // UpdateView.
                item.IsBlackedOut = item._currentDate.Month != first.Month;
            }
            item.UpdateView();
        }

        private void UpdateView()
        {
            btnClose.Visibility = IsPopup ? Visibility.Visible : Visibility.Collapsed;
            MainBorder.BorderThickness = new Thickness(1);
            MainBorder.BorderBrush = IsSelected ? Brushes.DarkOrange : Brushes.LightGray;
            DayItemHeader.Foreground = IsBlackedOut ? Brushes.Gray : Brushes.Black;
        }

        /// <summary>
        /// Lists the day's entries; unless the cell is the popup, only the first MaxListCount, and
        /// DisplayAll offers the rest.
        /// </summary>
        public void LoadItems(IEnumerable<ICalendarItem> items)
        {
            // Sorting a copy by start time leaves the caller's sequence in its own order.
            List<ICalendarItem> list = new List<ICalendarItem>(items);
            list.Sort((a, b) => a.StartTime.CompareTo(b.StartTime));
            // With five entries a normal cell shows two and DisplayAll gets the count 3; a popup
            // shows all five and hides DisplayAll, as does an empty day.
            int shown = IsPopup ? list.Count : Math.Min(MaxListCount, list.Count);
            ItemList.Children.Clear();
            // Each TextBlock's Tag holds its entry, so a press on the text reaches
            // OnMouseLeftButtonDown as an ICalendarItem.
            for (int i = 0; i < shown; i++)
                ItemList.Children.Add(new TextBlock { Text = list[i].StartTime.ToString("HH:mm ") + list[i].Subject, Tag = list[i], TextTrimming = TextTrimming.CharacterEllipsis });
            DisplayAll.Text = string.Format(global::Language.Resources.Calendar_DisplayAll, list.Count - shown);
            DisplayAll.Visibility = list.Count > shown ? Visibility.Visible : Visibility.Collapsed;
        }

        /// <summary>
        /// DisplayAll asks for the whole day; a click selects the cell (and an entry), a double click
        /// asks to edit the entry or to add one on this day.
        /// </summary>
        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            FrameworkElement source = e.OriginalSource as FrameworkElement;
            // The original source is the element actually pressed: the DisplayAll text, an entry's
            // TextBlock, or anything else whose Tag matches neither.
            object tag = source == null ? null : source.Tag;
            if ("DisplayAll".Equals(tag))
            {
                if (OnDisplayAll != null)
                    OnDisplayAll(_currentDate);
                return;
            }
            // Any press other than on DisplayAll selects the cell, even when no listener takes the
            // edit event.
            IsSelected = true;
            ICalendarItem item = tag as ICalendarItem;
            // A single press on empty space only selects, and nothing is raised without a
            // listener.
            if (OnEditCalendar == null || (item == null && e.ClickCount < 2))
                return;
            // A single press on an entry gives Selected, a double press on an entry DoubleClick,
            // and a double press on empty space New with a null Item.
            CalendarAction action = e.ClickCount < 2 ? CalendarAction.Selected : item == null ? CalendarAction.New : CalendarAction.DoubleClick;
            OnEditCalendar(this, new CalendarEventArgs(action) { Item = item });
        }

        /// <summary>
        /// Only writes a trace line to the console; it changes no state.
        /// </summary>
        private void addLabel_MouseUp(object sender, MouseButtonEventArgs e)
        {
            Console.WriteLine("click");
        }
    }
}
