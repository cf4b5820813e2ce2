using System;

namespace PriviZo.Core.Provider.Organizer
{
    /// <summary>
    /// A calendar entry of the phone, as the calendar views show and move it.
    /// </summary>
    public interface ICalendarItem
    {
        string Subject { get; }
        string Location { get; }
        DateTime StartTime { get; set; }
        DateTime EndTime { get; set; }
        bool IsAllDay { get; }
    }
}
