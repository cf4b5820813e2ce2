using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.API.Providers.IPC;
using PriviZo.API.Providers.Service.Canlendar;
using PriviZo.Core.API.Provider;
using PriviZo.Core.Utility;
using PriviZo.API.Core;
using PriviZo.Core.API;
using PriviZo.Streaming.Providers.Emulator.Api;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Asks for every entry of the given day when a cell holds more than it can show.
    /// </summary>
    internal delegate void DisplayAllHandle(DateTime currentTime);

    /// <summary>
    /// CalendarMonthDayItem.xaml 的交互逻辑
    /// </summary>
    public partial class CalendarMonthDayItem : UserControl
    {
        /// <summary>
        /// The most calendar entries a day cell lists before it offers the DisplayAll link.
        /// </summary>
        private const int MaxListCount = 2;
        private DateTime _currentDate;

        public static readonly DependencyProperty CalendarRowProperty;
        public static readonly DependencyProperty CalendarColumnProperty;
        public static readonly DependencyProperty CalendarMonthProperty;
        internal static readonly DependencyProperty IsBlackedOutProperty;
        internal static readonly DependencyProperty IsPopupProperty;
        internal static readonly DependencyProperty IsSelectedProperty;

        #region Constructor

        /// <summary>
        /// Before a date is assigned, MinValue marks the cell as empty.
        /// </summary>
        public CalendarMonthDayItem()
        {
            InitializeComponent();
            _currentDate = DateTime.MinValue;
            // The tag lets handlers tell the DisplayAll text apart from the entry rows in
            // ItemList.
            DisplayAll.Tag = "DisplayAll";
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
        /// Only writes to the console; clicking the label does nothing else.
        /// </summary>
        private void addLabel_MouseUp(object sender, MouseButtonEventArgs e)
        {
            Console.WriteLine("click");
        }
    }
}
