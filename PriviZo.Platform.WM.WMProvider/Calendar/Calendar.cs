/*
 * Enums for appointment settings: meeting status, recurrence pattern, reminder unit, busy status,
 * weekday flags and sensitivity level.
 */
using System;

namespace PriviZo.Platform.WM.WMProvider.Calendar
{
    public enum MeetingStatus
    {
        Meeting = 1,
        MeetingCanceled = 5,
        MeetingReceiver = 3,
        MeetingMeeting = 0,
    }

    public enum RecurrenceType
    {
        olRecursOnce = -1,
        olRecursDaily = 0,
        olRecursWeekly = 1,
        olRecursMonthly = 2,
        olRecursMonthNth = 3,
        olRecursYearly = 5,
        olRecursYearNth = 6,
        olRecursCustom = 0x80,
    }

    public enum ReminderType
    {
        Minute = 0,
        Hour = 1,
        Day = 2,
        Week = 3,
    }

    public enum olBusyStatus
    {
        Free = 0,
        Tentative = 1,
        Busy = 2,
        OutOfOffice = 3
    }

    /// <summary>
    /// Each day is its own bit, so days combine with OR; for example, Monday|Wednesday|Friday is
    /// 2+8+32 = 42.
    /// </summary>
    [Flags]
    public enum olDaysOfWeek
    {
        Sunday = 1,
        Monday = 2,
        Tuesday = 4,
        Wednesday = 8,
        Thursday = 16,
        Friday = 32,
        Saturday = 64,
    }

    public enum olSensitivity
    {
        Normal = 0,
        Personal = 1,
        Private = 2,
        Confidential = 3,
        None = 4
    }
}
