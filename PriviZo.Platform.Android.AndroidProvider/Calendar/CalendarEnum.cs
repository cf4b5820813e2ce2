using System;

namespace PriviZo.Platform.Android.AndroidProvider.Calendar
{
    /// <summary>
    /// Which events an edit of a recurring event affects
    /// </summary>
    public enum AffectState : int
    {
        /// <summary>
        /// Zero means no recurring-event edit scope has been chosen; the other values pick which
        /// occurrences an edit touches.
        /// </summary>
        None = 0,
        OnlyInstance = 1,
        AllEvents = 2,
        FollowingInstance = 3
    }

    /// <summary>
    /// Parts of an event selected when solving a conflict
    /// </summary>
    [Flags]
    public enum ConflicSelect : int
    {
        /// <summary>
        /// This is a flags enum, so the values are powers of two and can be combined with bitwise
        /// OR. For example, Content | Address equals 6. A new member needs the next free bit, which
        /// is 32.
        /// </summary>
        Cancel = 1,
        Content = 2,
        Address = 4,
        Describe = 8,
        Repeat = 16
    }

    /// <summary>
    /// Ways to solve a conflict
    /// </summary>
    [Flags]
    public enum ConflicSolutions : int
    {
        /// <summary>
        /// This is also a flags enum built from power-of-two values. There is no zero member, so a
        /// value of 0 has no name.
        /// </summary>
        Nothing = 1,
        Add = 2,
        Replace = 4,
        Skip = 8
    }

    /// <summary>
    /// Part of a date
    /// </summary>
    public enum DatePart : int
    {
        /// <summary>
        /// The members run from the largest part to the smallest, 0 to 6. Code that compares or
        /// iterates by the integer value depends on this order.
        /// </summary>
        YY = 0,
        MM = 1,
        DD = 2,
        HH = 3,
        MI = 4,
        SS = 5,
        MS = 6
    }

    /// <summary>
    /// Days of the week as a mask
    /// </summary>
    [Flags]
    public enum DayOfWeekMask : int
    {
        /// <summary>
        /// One bit per weekday, starting with Sunday at 1. A weekday-only mask is 2+4+8+16+32,
        /// which equals 62, and all seven days give 127.
        /// </summary>
        Sunday = 1,
        Monday = 2,
        Tuesday = 4,
        Wednesday = 8,
        Thursday = 16,
        Friday = 32,
        Saturday = 64
    }

    /// <summary>
    /// Where an event date lies
    /// </summary>
    public enum EventDateWhere : int
    {
        /// <summary>
        /// This places a date relative to a range: before it (Left), inside it (Inner) or after it
        /// (Right). Zero means no relation was found.
        /// </summary>
        Nothing = 0,
        Left = 1,
        Inner = 2,
        Right = 3
    }

    /// <summary>
    /// Repeat types of an event
    /// </summary>
    public enum RepeatTypes : int
    {
        /// <summary>
        /// The tens digit groups the repeat unit: 1 is day, 2 is week, 3 is month and 4 is year.
        /// The units digit is the interval, so Every2Weeks is 22.
        /// </summary>
        None = 0,
        EveryDay = 11,
        EveryWeek = 21,
        Every2Weeks = 22,
        EveryMonth = 31,
        EveryYear = 41
    }

    /// <summary>
    /// Whether the same handling applies
    /// </summary>
    public enum SameDeal : int
    {
        /// <summary>
        /// The integer values 0 and 1 may be stored or passed as flags, so they should stay fixed.
        /// </summary>
        No = 0,
        Yes = 1
    }
}
