using System;
using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Organizer
{
    /// <summary>
    /// The phone's calendar, handed in by the caller of the calendar views.
    /// </summary>
    public interface ICalendarProvider : IProvider
    {
        /// <summary>
        /// The entries that overlap [start, end).
        /// </summary>
        List<ICalendarItem> GetCalendarItems(DateTime start, DateTime end);
        ICalendarItem AddCalendarItem(string subject, DateTime start, DateTime end, bool alert);
        void UpdateCalendarItem(ICalendarItem item);
        void DeleteCalendarItem(ICalendarItem item);
    }
}
