/*
 * A week or single-day calendar grid. Refresh builds one WeekAndDayItemsControl column per day on
 * MainCanvas beside the hour labels, puts a date header and an all-day list per day on DateCanvas,
 * then LoadItems fills the columns from CalendarProvider. The MainCanvas mouse handlers run one
 * gesture at a time through the shared _tmp fields and flags. Pressing on empty space and dragging
 * draws a new entry and opens NewDayItemControl. Dragging an entry moves and saves it. A click
 * opens EditDayItemControl, and a double-click asks the caller to edit. EndMouse resets the
 * gesture. Dragging the date strip changes CalendarDate, and once the control is loaded that
 * rebuilds the grid.
 */
using System;
using System.Collections.Generic;
using System.Windows.Input;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Effects;
using System.Windows.Media.Animation;
using System.Timers;
using WPFUILib;
using System.Windows.Threading;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Provider.Organizer;

namespace PriviZo.Core.Provider.UI
{
    ///<summary>
    ///Interion logic for CalendarWeekAndDay.xaml
    ///</summary>
    public partial class CalendarWeekAndDay : UserControl
    {
        #region Fields

        /// <summary>
        /// Drag state for the week and day grid: the item being edited, moved or selected, plus the
        /// mouse positions of the current gesture.
        /// </summary>
        private List<WeekAndDayItemsControl> _ltTmpWeeks;
        /// <summary>
        /// The day column that the moved entry is on right now; it starts as the column that was
        /// pressed.
        /// </summary>
        private WeekAndDayItemsControl _weekDay;
        /// <summary>
        /// A one-shot 300 ms timer. Its Elapsed handler only sets _isTimeElapsed.
        /// </summary>
        private Timer _timer;

        #region Move Date/Time

        /// <summary>
        /// True from a press on the date strip until the mouse is released or leaves it.
        /// </summary>
        private bool isDateTimeMove = false;
        /// <summary>
        /// The X position on DateCanvas from which the next day step is measured.
        /// </summary>
        private double dateTimeOffset = 0;

        #endregion Move Date/Time

        #region Event Handle

        public event EventHandler<CalendarEventArgs> OnEditCalendar;
        public event EventHandler<CalendarEventArgs> OnSelectCalendarChanged;

        #endregion

        /// <summary>
        /// The entry being drawn for a new calendar item. It stays on _tmpItemsControl's canvas
        /// until EditDayItemPopup_Closed removes it.
        /// </summary>
        private WeekAndDayItem _tmpEditDayItem;
        /// <summary>
        /// The entry that was pressed and is moved while dragging.
        /// </summary>
        private WeekAndDayItem _tmpMoveSource;
        /// <summary>
        /// The entry shown as selected; Refresh resets it because the old entries are discarded.
        /// </summary>
        private WeekAndDayItem _tmpSelectItem;
        /// <summary>
        /// The day column the current gesture started in.
        /// </summary>
        private WeekAndDayItemsControl _tmpItemsControl;
        /// <summary>
        /// The pressed entry's top at mouse-down; drag offsets are added to it.
        /// </summary>
        private double _tmpItemTop;
        /// <summary>
        /// The mouse-down position in MainCanvas coordinates.
        /// </summary>
        private Point _mousePos;
        private Point _mouseUpPos;

        /// <summary>
        /// The CLR properties of the same name below read and write these; a change lays the days out again.
        /// </summary>
        public static readonly DependencyProperty IsWeekModeProperty = DependencyProperty.Register("IsWeekMode", typeof(bool), typeof(CalendarWeekAndDay));
        /// <summary>
        /// DateTime.MinValue, the unset default, makes Refresh show today.
        /// </summary>
        public static readonly DependencyProperty CalendarDateProperty = DependencyProperty.Register("CalendarDate", typeof(DateTime), typeof(CalendarWeekAndDay));

        #region Time Runway

        /// <summary>
        /// Set after the press has been held for the timer's 300 ms; it lets a move start without
        /// the 4-point drag.
        /// </summary>
        bool _isTimeElapsed = false;

        #endregion Time Runway

        /// <summary>
        /// True when the press landed on empty space, so dragging draws a new entry.
        /// </summary>
        private bool _isAddItem = false;
        /// <summary>
        /// True once a pressed entry has started moving; MouseUp then saves its new time.
        /// </summary>
        private bool _isMoveItem = false;
        private bool _isMouseDown = false;
        /// <summary>
        /// Keeps the move set-up in MouseMove from running more than once per gesture.
        /// </summary>
        private bool _isInitMove = false;
        private LanguageService _languageService = null;
        #endregion Fields

        #region Constructor

        public CalendarWeekAndDay()
        {
            InitializeComponent();
            MainCanvas.MouseLeave += new MouseEventHandler(MainCanvas_MouseLeave);
            MainCanvas.MouseMove += new MouseEventHandler(MainCanvas_MouseMove);
            MainCanvas.MouseDown += new MouseButtonEventHandler(MainCanvas_MouseDown);
            MainCanvas.MouseUp += new MouseButtonEventHandler(MainCanvas_MouseUp);

            DateCanvas.MouseDown += new MouseButtonEventHandler(DateTimePanel_MouseDown);
            DateCanvas.MouseUp += new MouseButtonEventHandler(DateTimePanel_MouseUp);

            DateCanvas.MouseLeave += new MouseEventHandler(DateTimePanel_MouseLeave);
            DateCanvas.MouseMove += new MouseEventHandler(DateTimePanel_MouseMove);
            // Removing the handler before adding it keeps Loaded from being subscribed twice.
            this.Loaded -= new RoutedEventHandler(CalendarWeekAndDay_Loaded);
            this.Loaded += new RoutedEventHandler(CalendarWeekAndDay_Loaded);
        }

        private void DayItemControl_OnEditCalendar(object sender, CalendarEventArgs e)
        {
            DoEditCalendar(sender, e);
        }

        private void EditDayItemControl_OnExit(object sender, EventArgs e)
        {
            EditDayItemPopup.IsOpen = false;
        }
        /// <summary>
        /// Marking the event handled stops the mouse-up from bubbling to the canvas under the
        /// popup.
        /// </summary>
        private void DayItemPopup_MouseUp(object sender, MouseButtonEventArgs e)
        {
            e.Handled = true;
        }

        #region Normal Property

        public bool IsWeekMode
        {
            get { return (bool)GetValue(IsWeekModeProperty); }
            set { SetValue(IsWeekModeProperty, value); }
        }

        public DateTime CalendarDate
        {
            get { return (DateTime)GetValue(CalendarDateProperty); }
            set { SetValue(CalendarDateProperty, value); }
        }

        /// <summary>
        /// The phone's calendar, handed in by the caller.
        /// </summary>
        public ICalendarProvider CalendarProvider { get; set; }

        /// <summary>
        /// Must not be null, since the setter subscribes to it straight away. It also applies the
        /// texts once at once.
        /// </summary>
        public LanguageService LanguageService
        {
            get { return _languageService; }
            set
            {
                _languageService = value;
                _languageService.LanguageChanged += (s, e) => SetInterface();
                SetInterface();
            }
        }


        #endregion

        /// <summary>
        /// Width of the hour labels left of the days.
        /// </summary>
        private const double TimeWidth = 40;
        /// <summary>
        /// An item of the least height lasts half an hour.
        /// </summary>
        private const double HalfHour = WeekAndDayItemsControl.WeekItemMinHeight;

        /// <summary>
        /// This sets the resource culture shared by every reader of Language.Resources before the
        /// popups relabel themselves. Before Loaded, the Loaded handler does the first build
        /// instead.
        /// </summary>
        private void SetInterface()
        {
            global::Language.Resources.Culture = _languageService.Culture;
            EditDayItemControl.SetInterface();
            NewDayItemControl.SetInterface();
            if (IsLoaded)
                Refresh();
        }

        /// <summary>
        /// Any change of date or mode rebuilds the grid, but only after loading, when ActualWidth
        /// has a value.
        /// </summary>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            if (IsLoaded && (e.Property == CalendarDateProperty || e.Property == IsWeekModeProperty))
                Refresh();
        }

        private void CalendarWeekAndDay_Loaded(object sender, RoutedEventArgs e)
        {
            // The timer is created only once, because Loaded can be raised again each time the
            // control re-enters the tree.
            if (_timer == null)
            {
                // Holding the button on an entry for a moment lets it move without a first jolt.
                _timer = new Timer(300) { AutoReset = false };
                _timer.Elapsed += (s, a) => _isTimeElapsed = true;
            }
            Refresh();
        }

        /// <summary>
        /// Lays out the week (or the day) of CalendarDate, with the hours left and each day's
        /// date and all-day list above it, and shows their entries.
        /// </summary>
        public void Refresh()
        {
            EditDayItemPopup.IsOpen = false;
            MainCanvas.Children.Clear();
            DateCanvas.Children.Clear();
            _ltTmpWeeks = new List<WeekAndDayItemsControl>();
            _tmpSelectItem = null;
            // Only the date part is used; columns start at midnight.
            DateTime date = (CalendarDate == DateTime.MinValue ? DateTime.Today : CalendarDate).Date;
            int days = IsWeekMode ? 7 : 1;
            // The week starts on Sunday, because DayOfWeek counts Sunday as 0. For example, a
            // Wednesday (3) goes back three days to the Sunday before it.
            if (IsWeekMode)
                date = date.AddDays(-(int)date.DayOfWeek);
            // The width left of the hour labels is shared equally among the days, but a column is
            // never narrower than HalfHour. For example, ActualWidth 740 in week mode gives (740 -
            // 40) / 7 = 100.
            double width = Math.Max(HalfHour, (ActualWidth - TimeWidth) / days);
            // 24 hours of two half-hour rows each.
            MainCanvas.Height = 48 * HalfHour;
            for (int hour = 0; hour < 24; hour++)
            {
                TextBlock label = new TextBlock { Text = hour.ToString("00") + ":00" };
                // Hour h sits at the top of its first half-hour row, 2 * h rows down.
                Canvas.SetTop(label, hour * 2 * HalfHour);
                MainCanvas.Children.Add(label);
            }
            for (int i = 0; i < days; i++)
            {
                // Each day's all-day list sits under its header, 20 down on DateCanvas, and shows
                // each item's Subject.
                ListBox allDayList = new ListBox { DisplayMemberPath = "Subject", Width = width, Height = 40 };
                WeekAndDayItemsControl day = new WeekAndDayItemsControl(date.AddDays(i), width, allDayList) { Height = MainCanvas.Height };
                day.OnItemSelected += (s, e) => RaiseSelected(e.Item);
                day.OnItemDoubleClick += DayItemControl_OnEditCalendar;
                // An abbreviated day name followed by month/day, in the resource culture that
                // SetInterface sets.
                TextBlock header = new TextBlock { Text = day.CurrentDate.ToString("ddd M/d", global::Language.Resources.Culture), Width = width };
                Canvas.SetLeft(day, TimeWidth + i * width);
                Canvas.SetLeft(header, TimeWidth + i * width);
                Canvas.SetLeft(allDayList, TimeWidth + i * width);
                Canvas.SetTop(allDayList, 20);
                MainCanvas.Children.Add(day);
                DateCanvas.Children.Add(header);
                DateCanvas.Children.Add(allDayList);
                _ltTmpWeeks.Add(day);
            }
            LoadItems();
        }

        private void LoadItems()
        {
            if (CalendarProvider == null)
                return;
            // One query covers every column, from the first day's midnight to the midnight after
            // the last day.
            DateTime start = _ltTmpWeeks[0].CurrentDate;
            List<ICalendarItem> items = CalendarProvider.GetCalendarItems(start, start.AddDays(_ltTmpWeeks.Count));
            foreach (WeekAndDayItemsControl day in _ltTmpWeeks)
            {
                DateTime next = day.CurrentDate.AddDays(1);
                // An entry belongs to a day if it starts before the next midnight and either ends
                // after this day's midnight or starts at or after it. For example, Monday 23:00 to
                // Tuesday 01:00 shows in both columns, and a zero-length entry at midnight still
                // shows through the second test.
                day.LoadItems(items.FindAll(item => item.StartTime < next && (item.EndTime > day.CurrentDate || item.StartTime >= day.CurrentDate)));
            }
        }

        /// <summary>
        /// An entry was created, moved, deleted or asked to be edited: the popup closes, the days show
        /// the calendar as it now is, and the caller hears of it (and opens its editor on Edit and
        /// DoubleClick).
        /// </summary>
        private void DoEditCalendar(object sender, CalendarEventArgs e)
        {
            EditDayItemPopup.IsOpen = false;
            // Only the entries are reloaded; the columns and headers stay as they are.
            LoadItems();
            if (OnEditCalendar != null)
                OnEditCalendar(sender, e);
        }

        private void RaiseSelected(ICalendarItem item)
        {
            if (OnSelectCalendarChanged != null)
                OnSelectCalendarChanged(this, new CalendarEventArgs(CalendarAction.Selected) { Item = item });
        }

        /// <summary>
        /// A null argument just clears the selection. Each entry's Tag holds its ICalendarItem.
        /// </summary>
        private void SelectItem(WeekAndDayItem item)
        {
            if (_tmpSelectItem != null)
                _tmpSelectItem.IsSelected = false;
            _tmpSelectItem = item;
            if (item == null)
                return;
            item.IsSelected = true;
            RaiseSelected((ICalendarItem)item.Tag);
        }

        /// <summary>
        /// X is in MainCanvas coordinates. Clicks over the hour labels, left of the first column,
        /// find no day.
        /// </summary>
        private WeekAndDayItemsControl DayAt(double x)
        {
            return _ltTmpWeeks.Find(day => x >= Canvas.GetLeft(day) && x < Canvas.GetLeft(day) + day.Width);
        }

        /// <summary>
        /// One popup hosts both editors, and only the one asked for is made visible.
        /// </summary>
        private void ShowPopup(UIElement child)
        {
            EditDayItemControl.Visibility = child == EditDayItemControl ? Visibility.Visible : Visibility.Collapsed;
            NewDayItemControl.Visibility = child == NewDayItemControl ? Visibility.Visible : Visibility.Collapsed;
            EditDayItemPopup.IsOpen = true;
        }

        /// <summary>
        /// The dragged-out entry stays shown while its popup is open.
        /// </summary>
        private void EditDayItemPopup_Closed(object sender, EventArgs e)
        {
            // The drawn entry lives on the column where drawing started, _tmpItemsControl.
            if (_tmpEditDayItem != null)
                _tmpItemsControl.ItemCanvas.Children.Remove(_tmpEditDayItem);
            _tmpEditDayItem = null;
        }

        private void MainCanvas_MouseDown(object sender, MouseButtonEventArgs e)
        {
            // Only the left button starts a gesture, and not while the popup is open.
            if (e.ChangedButton != MouseButton.Left || EditDayItemPopup.IsOpen)
                return;
            _mousePos = e.GetPosition(MainCanvas);
            _tmpItemsControl = DayAt(_mousePos.X);
            if (_tmpItemsControl == null)
                return;
            // A press on any part of an entry finds the entry itself. A press on empty space gives
            // null, which also clears the selection.
            WeekAndDayItem item = UIHelper.FindAnchestor<WeekAndDayItem>(e.OriginalSource as DependencyObject);
            SelectItem(item);
            // A double-click on an entry asks for editing and starts no drag.
            if (item != null && e.ClickCount == 2)
            {
                DoEditCalendar(this, new CalendarEventArgs(CalendarAction.DoubleClick) { Item = (ICalendarItem)item.Tag });
                return;
            }
            _isMouseDown = true;
            _isAddItem = item == null;
            if (item == null)
                return;
            _tmpMoveSource = item;
            _tmpItemTop = Canvas.GetTop(item);
            _weekDay = _tmpItemsControl;
            // The hold timer restarts for each press, so a move can start after 300 ms even
            // without dragging.
            _isTimeElapsed = false;
            _timer.Start();
        }

        private void MainCanvas_MouseMove(object sender, MouseEventArgs e)
        {
            if (!_isMouseDown)
                return;
            Point pos = e.GetPosition(MainCanvas);
            if (_isAddItem)
            {
                // The temporary entry is made on the first move, so a plain click on empty space
                // draws nothing.
                if (_tmpEditDayItem == null)
                {
                    _tmpEditDayItem = new WeekAndDayItem { IsEditMode = true, Width = _tmpItemsControl.Width };
                    _tmpItemsControl.ItemCanvas.Children.Add(_tmpEditDayItem);
                }
                // Top and bottom snap outward to whole half-hour rows. For example, with rows 20
                // high, a drag from 45 to 70 gives top 40 and bottom 80, two rows.
                double top = Math.Floor(Math.Min(_mousePos.Y, pos.Y) / HalfHour) * HalfHour;
                double bottom = Math.Ceiling(Math.Max(_mousePos.Y, pos.Y) / HalfHour) * HalfHour;
                Canvas.SetTop(_tmpEditDayItem, Math.Max(0, top));
                // The entry is at least one row high and is clipped to the canvas.
                _tmpEditDayItem.Height = Math.Max(HalfHour, Math.Min(MainCanvas.Height, bottom) - Math.Max(0, top));
                return;
            }
            if (!_isInitMove)
            {
                // A click is not a move: the entry moves once held a moment or dragged a few points.
                if (!_isTimeElapsed && Math.Abs(pos.X - _mousePos.X) < 4 && Math.Abs(pos.Y - _mousePos.Y) < 4)
                    return;
                _isInitMove = true;
                _isMoveItem = true;
                // Edit mode marks the entry while it is being dragged; EndMouse turns it off.
                _tmpMoveSource.IsEditMode = true;
            }
            WeekAndDayItemsControl day = DayAt(pos.X);
            // Crossing into another column moves the entry to that column's canvas and makes it
            // that column's width.
            if (day != null && day != _weekDay)
            {
                _weekDay.ItemCanvas.Children.Remove(_tmpMoveSource);
                day.ItemCanvas.Children.Add(_tmpMoveSource);
                Canvas.SetLeft(_tmpMoveSource, 0);
                _tmpMoveSource.Width = day.Width;
                _weekDay = day;
            }
            // The offset is rounded to the nearest row from the entry's starting top. For example,
            // with rows 20 high, top 40 dragged 27 down gives round(67 / 20) = 3 rows, which is
            // 60. The clamp keeps at least one row on the canvas.
            double y = Math.Round((_tmpItemTop + pos.Y - _mousePos.Y) / HalfHour) * HalfHour;
            Canvas.SetTop(_tmpMoveSource, Math.Max(0, Math.Min(MainCanvas.Height - HalfHour, y)));
        }

        private void MainCanvas_MouseUp(object sender, MouseButtonEventArgs e)
        {
            if (!_isMouseDown)
                return;
            if (_isAddItem && _tmpEditDayItem != null)
            {
                double top = Canvas.GetTop(_tmpEditDayItem);
                // TimeOf turns a canvas height in this column into a time on that column's date.
                NewDayItemControl.SetTime(CalendarProvider, _tmpItemsControl.TimeOf(top), _tmpItemsControl.TimeOf(top + _tmpEditDayItem.Height));
                ShowPopup(NewDayItemControl);
            }
            else if (_isMoveItem)
            {
                ICalendarItem item = (ICalendarItem)_tmpMoveSource.Tag;
                // The entry keeps its length; only its start moves to the row and day it was
                // dropped on.
                TimeSpan length = item.EndTime - item.StartTime;
                item.StartTime = _weekDay.TimeOf(Canvas.GetTop(_tmpMoveSource));
                item.EndTime = item.StartTime + length;
                CalendarProvider.UpdateCalendarItem(item);
                DoEditCalendar(this, new CalendarEventArgs(CalendarAction.UpdateCalendar) { Item = item });
            }
            else if (_tmpSelectItem != null)
            {
                // A press and release on an entry without moving it opens the editor for that
                // entry.
                EditDayItemControl.SetItem(CalendarProvider, (ICalendarItem)_tmpSelectItem.Tag);
                ShowPopup(EditDayItemControl);
            }
            EndMouse();
        }

        /// <summary>
        /// Leaving the days drops the gesture: a moved entry goes back, a dragged-out one goes.
        /// </summary>
        private void MainCanvas_MouseLeave(object sender, MouseEventArgs e)
        {
            if (!_isMouseDown)
                return;
            // Reloading puts a moved entry back at its saved time, because nothing was written to
            // the provider.
            if (_isMoveItem)
                LoadItems();
            // This removes any entry drawn so far without opening its popup.
            EditDayItemPopup_Closed(this, EventArgs.Empty);
            EndMouse();
        }

        private void EndMouse()
        {
            // The timer is stopped before the flags are reset, so a later press starts with a
            // fresh 300 ms.
            _timer.Stop();
            if (_tmpMoveSource != null)
                _tmpMoveSource.IsEditMode = false;
            _tmpMoveSource = null;
            // Every gesture flag ends false, so the next MouseDown starts clean.
            _isMouseDown = _isAddItem = _isMoveItem = _isInitMove = _isTimeElapsed = false;
        }

        private void DateTimePanel_MouseDown(object sender, MouseButtonEventArgs e)
        {
            isDateTimeMove = true;
            dateTimeOffset = e.GetPosition(DateCanvas).X;
        }

        /// <summary>
        /// Dragging the dates by a day's width shows the day (or week) before or after.
        /// </summary>
        private void DateTimePanel_MouseMove(object sender, MouseEventArgs e)
        {
            if (!isDateTimeMove || _ltTmpWeeks.Count == 0)
                return;
            double x = e.GetPosition(DateCanvas).X;
            // The distance is counted in whole day widths, truncated toward zero. For example,
            // with 100-wide days a 250 drag gives 2 steps. Dragging right goes back in time: in
            // week mode 2 steps move the date back 14 days.
            int steps = (int)((x - dateTimeOffset) / _ltTmpWeeks[0].Width);
            if (steps == 0)
                return;
            // The start point moves up to here, so the next step is counted from this point.
            dateTimeOffset = x;
            // Setting CalendarDate rebuilds the grid through OnPropertyChanged, which also
            // rebuilds _ltTmpWeeks.
            CalendarDate = _ltTmpWeeks[0].CurrentDate.AddDays(-steps * _ltTmpWeeks.Count);
        }

        private void DateTimePanel_MouseLeave(object sender, MouseEventArgs e)
        {
            // Leaving the strip ends the drag, so a release outside it does not leave a drag
            // running.
            isDateTimeMove = false;
        }

        /// <summary>
        /// Releasing the mouse ends the date-strip drag started on mouse-down.
        /// </summary>
        private void DateTimePanel_MouseUp(object sender, MouseButtonEventArgs e)
        {
            isDateTimeMove = false;
        }
        #endregion
    }
}
