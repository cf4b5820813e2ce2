using System;
using System.ComponentModel;

namespace PriviZo.Platform.WM.WMProvider.Calendar
{
    /// <summary>
    /// Represent an item of class RecurrencePattern.
    /// As defined by the vCalendar specificaion.
    /// Documents recurrence pattern for different RecurrenceTypes.
    /// </summary>
    public partial class RecurrencePattern : ICloneable
    {   
        /// <summary>
        /// Backing fields for the write-only properties below; only setters are shown, so values
        /// are read within this class.
        /// </summary>
        long dayOfMonth;
        olDaysOfWeek dayOfWeekmask;
        long duration;
        DateTime? endTime;
        long instance;
        long interval;
        long monthOfYear;
        /// <summary>
        /// Starts true, so a new pattern has no end date until NoEndDate is set to false.
        /// </summary>
        bool noEndDate = true;
        long occurrences;
        DateTime? patternEndDate;
        DateTime? patternStartDate;
        DateTime? startTime;
        /// <summary>
        /// Left at the enum's default value until RecurrenceType is set.
        /// </summary>
        RecurrenceType recurrenceType;

        /// <summary>
        /// When the value of the Recurrence property is olRecursMonthly or olRecursMonthNth, returns  or sets the day of the month on which the recurring appointment occurs.
        /// </summary>
        public long DayOfMonth { set { dayOfMonth = value; } }
        /// <summary>
        /// When RecurrenceType is olRecursWeekly, or Nth Monthly, returns or sets the day of the week on which the recurring appointment occurs.
        /// </summary>
        public olDaysOfWeek DayOfWeekmask { set { dayOfWeekmask = value; } }
        /// <summary>
        /// Returns of sets the duration (in minutes) of the recurring appointment. Read/write Long.
        /// </summary>
        public long Duration { set { duration = value; } }
        /// <summary>
        /// Returns or sets a date value that defines the closing time of the recurring appointment. Read/write.
        /// </summary>
        public DateTime? EndTime { set { endTime = value; } }
        /// <summary>
        /// When the value of the Recurrence property is olRecursMonthNth, returns or sets which instance of a day within a month the item occurs.  For example, 4 would indicate the 4th Tuesday in March and October. Read/write Long.
        /// </summary>
        [DefaultValue(0)]
        public long Instance { set { instance = value; } }
        /// <summary>
        /// Returns or sets the interval between recurring reminders.  Read/write Integer.
        /// </summary>
        [DefaultValue(0)]
        public long Interval { set { interval = value; } }
        /// <summary>
        /// When RecurrenceType is olRecursyearly or yearly nth, defines which month a recurring appointment occurs.  For example, 3 would indicate March or October.
        /// </summary>
        public long MonthOfYear { set { monthOfYear = value; } }
        /// <summary>
        /// Check if an overall end date has been set for the recurring appointment. If True, the recurring appointment will continue indefinitely, otherwise the appointment is scheduled to stop on PatternEndDate. Read/write Boolean.
        /// </summary>
        [DefaultValue(true)]
        public bool NoEndDate { set { noEndDate = value; } }
        /// <summary>
        /// Indicates the number of times a recurring appointment is scheduled to occur. Read/write Integer.
        /// </summary>
        [DefaultValue(0)]
        public long Occurrences { set { occurrences = value; } }
        /// <summary>
        /// Returns or sets the last date that a recurring appointment occurs. Only valid if NoEndDate property is True. Read/write.
        /// </summary>
        public DateTime? PatternEndDate { set { patternEndDate = value; } }
        /// <summary>
        /// Returns or sets the first date that a recurring appointment occurs. Read/write.
        /// </summary>
        public DateTime? PatternStartDate { set { patternStartDate = value; } }
        /// <summary>
        /// Returns or sets a date value that represents the opening time of the recurring appointment. 
        /// </summary>
        public DateTime? StartTime { set { startTime = value; } }
        /// <summary>
        /// Returns or sets the type of recurrence.
        /// </summary>
        public RecurrenceType RecurrenceType { set { recurrenceType = value; } }

        /// <summary>
        /// Every field is a value, so a member-wise copy is a full copy.
        /// </summary>
        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
