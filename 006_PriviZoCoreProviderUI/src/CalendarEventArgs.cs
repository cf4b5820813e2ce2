using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Says which calendar action was requested. It is set in the constructor and the property has
    /// no getter.
    /// </summary>
    public class CalendarEventArgs : EventArgs
    {
        private CalendarAction _calendarAction;
        public CalendarAction Action
        {
            set { _calendarAction = value; }
        }

        public CalendarEventArgs(CalendarAction calendarAction)
        {
            _calendarAction = calendarAction;
        }
    }
}
