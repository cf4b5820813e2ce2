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
        private WeekAndDayItemsControl _weekDay;
        private Timer _timer;

        #region Move Date/Time

        private bool isDateTimeMove = false;
        private double dateTimeOffset = 0;

        #endregion Move Date/Time

        #region Event Handle

        public event EventHandler<CalendarEventArgs> OnEditCalendar;
        public event EventHandler<CalendarEventArgs> OnSelectCalendarChanged;

        #endregion

        private WeekAndDayItem _tmpEditDayItem;
        private WeekAndDayItem _tmpMoveSource;
        private WeekAndDayItem _tmpSelectItem;
        private WeekAndDayItemsControl _tmpItemsControl;
        private double _tmpItemTop;
        private Point _mousePos;
        private Point _mouseUpPos;

        /// <summary>
        /// These dependency properties are registered, but the CLR properties of the same name
        /// below are plain auto-properties that never read or write them, so bindings and CLR code
        /// see different values.
        /// </summary>
        public static readonly DependencyProperty IsWeekModeProperty = DependencyProperty.Register("IsWeekMode", typeof(bool), typeof(CalendarWeekAndDay));
        public static readonly DependencyProperty CalendarDateProperty = DependencyProperty.Register("CalendarDate", typeof(DateTime), typeof(CalendarWeekAndDay));

        #region Time Runway

        bool _isTimeElapsed = false;

        #endregion Time Runway

        private bool _isAddItem = false;
        private bool _isMoveItem = false;
        private bool _isMouseDown = false;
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

        public bool IsWeekMode { get; set; }

        public DateTime CalendarDate { get; set; }


        #endregion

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
