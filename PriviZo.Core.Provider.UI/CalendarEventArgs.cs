using System;
using PriviZo.Core.Provider.Organizer;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Says which calendar action was requested, and on which entry (Item, where there is one).
    /// </summary>
    public class CalendarEventArgs : EventArgs
    {
        private CalendarAction _calendarAction;
        public CalendarAction Action
        {
            get { return _calendarAction; }
            set { _calendarAction = value; }
        }

        public ICalendarItem Item { get; set; }

        public CalendarEventArgs(CalendarAction calendarAction)
        {
            _calendarAction = calendarAction;
        }
    }
}
