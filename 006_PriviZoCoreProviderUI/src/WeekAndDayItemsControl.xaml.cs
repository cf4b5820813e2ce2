using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Carries the old and new time of a selection change. The base constructor stores the routed
    /// event to raise.
    /// </summary>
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
        /// Minimum height of a week item, in device-independent units.
        /// </summary>
        internal const int WeekItemMinHeight=37 ;

        private System.Windows.Controls.ListBox _allDayList = null;

        public WeekAndDayItemsControl()
        {
            this.InitializeComponent();

            _allDayList.MouseDoubleClick += new MouseButtonEventHandler(_allDayList_MouseDoubleClick);
            _allDayList.SelectionChanged += new SelectionChangedEventHandler(_allDayList_SelectionChanged);
        }

        /// <summary>
        /// Static, so one value is shared by every instance.
        /// </summary>
        private static Double _minPer=0;

        double tmpWidth = 0;
        /// <summary>
        /// The width goes both to this.Width and to tmpWidth. The list is supplied from outside,
        /// and its double-click and selection events are handled here. _allDayList is assigned
        /// before CurrentDate is set.
        /// </summary>
        public WeekAndDayItemsControl(DateTime currentTime,double width, System.Windows.Controls.ListBox allDayList)
        {
            this.InitializeComponent();
            tmpWidth = width;
            this.Width = width;

            _allDayList = allDayList;
            CurrentDate = currentTime;
            _allDayList.MouseDoubleClick += new MouseButtonEventHandler(_allDayList_MouseDoubleClick);
            _allDayList.SelectionChanged += new SelectionChangedEventHandler(_allDayList_SelectionChanged);
        }

        public event EventHandler<CalendarEventArgs> OnItemSelected;

        public event EventHandler<CalendarEventArgs> OnItemDoubleClick;

        /// <summary>
        /// On every change CoersedProperty runs first and may adjust the value. ChangeCurrentDate
        /// then runs with the result.
        /// </summary>
        public static readonly DependencyProperty CurrentDateProperty =
         DependencyProperty.Register("CurrentDate", typeof(Double), typeof(WeekAndDayItemsControl),
         new FrameworkPropertyMetadata(new PropertyChangedCallback(ChangeCurrentDate), new CoerceValueCallback(CoersedProperty)));

        public DateTime CurrentDate { get; set; }
    }
}
