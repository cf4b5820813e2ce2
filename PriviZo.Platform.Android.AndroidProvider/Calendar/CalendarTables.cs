using System;

namespace PriviZo.Platform.Android.AndroidProvider.Calendar
{
    /// <summary>
    /// extend android.provider.Calendar   
    /// </summary>
    public static class CalendarsColumns
    {
        /// <summary>
        /// The id of the source which provided this calendar 
        /// </summary>
        public static string SOURCE_ID = android.provider.Calendar.CalendarColumns.__CP__SOURCE_ID;

        /// <summary>
        ///  The color of the calendar 
        /// </summary>
        public static string COLOR = android.provider.Calendar.CalendarColumns.__CP__COLOR;

        /// <summary>
        /// The default level of access that the owner of the calendar has to the calendar, which could be set to, for example, CONTRIBUTOR_ACCESS so that guests who are invited to events on this calendar can modify the events
        /// one of the ___CP__ values
        /// </summary>
        public static string ACCESS_LEVEL = android.provider.Calendar.CalendarColumns.__CP__ACCESS_LEVEL;

        /// <summary>
        /// Access Level 
        /// </summary>
        public static int NO_ACCESS = android.provider.Calendar.CalendarColumns.__CP__NO_ACCESS;
        /// <summary>
        /// Access Level
        /// </summary>
        public static int FREEBUSY_ACCESS = android.provider.Calendar.CalendarColumns.__CP__FREEBUSY_ACCESS;
        /// <summary>
        /// Access Level
        /// </summary>
        public static int READ_ACCESS = android.provider.Calendar.CalendarColumns.__CP__READ_ACCESS;
        /// <summary>
        /// Access Level
        /// </summary>
        public static int RESPOND_ACCESS = android.provider.Calendar.CalendarColumns.__CP__RESPOND_ACCESS;
        /// <summary>
        /// Access Level
        /// </summary>
        public static int OVERRIDE_ACCESS = android.provider.Calendar.CalendarColumns.__CP__OVERRIDE_ACCESS;
        /// <summary>
        /// Access Level
        /// </summary>
        public static int CONTRIBUTOR_ACCESS = android.provider.Calendar.CalendarColumns.__CP__CONTRIBUTOR_ACCESS;
        /// <summary>
        /// Acess Level
        /// </summary>
        public static int EDITOR_ACCESS = android.provider.Calendar.CalendarColumns.__CP__EDITOR_ACCESS;
        /// <summary>
        /// Access Level
        /// </summary>
        public static int OWNER_ACCESS = android.provider.Calendar.CalendarColumns.__CP__OWNER_ACCESS;
        /// <summary>
        /// Access Level 
        /// </summary>
        public static int ROOT_ACCESS = android.provider.Calendar.CalendarColumns.__CP__ROOT_ACCESS;


        /// <summary>
        /// Whether the calendar is selected for display 
        /// </summary>
        public static string SELECTED = android.provider.Calendar.CalendarColumns.__CP__SELECTED;
        /// <summary>
        /// The time zone of the calendar
        /// </summary>
        public static string TIMEZONE = android.provider.Calendar.CalendarColumns.__CP__TIMEZONE;

        /// <summary>
        /// Whether or not to sync the events on the phone for this calendar 
        /// </summary>
        public static string SYNC_EVENTS = android.provider.Calendar.CalendarColumns.__CP__SYNC_EVENTS;

        /// <summary>
        /// The state that the sync adapter wants to store 
        /// </summary>
        public static string SYNC_STATE = android.provider.Calendar.CalendarColumns.__CP__SYNC_STATE;
        /// <summary>
        /// example CalendarContract.Calendars._ID + " ASC"
        /// </summary>
        public static string DEFAULT_SORT_ORDER = android.provider.Calendar.CalendarColumns.__CP__DEFAULT_SORT_ORDER;
        /// <summary>
        /// The URL of the calendar
        /// </summary>
        public static string URL = android.provider.Calendar.CalendarColumns.__CP__URL;

        /// <summary>
        /// The name of the calendar
        /// </summary>
        public static string NAME = android.provider.Calendar.CalendarColumns.__CP__NAME;
        /// <summary>
        /// The display name of the calendar
        /// </summary>
        public static string DISPLAY_NAME = android.provider.Calendar.CalendarColumns.__CP__DISPLAY_NAME;
        /// <summary>
        /// Where the calendar is physically located -<p>Type: TEXT</p>
        /// </summary>
        public static string LOCATION = android.provider.Calendar.CalendarColumns.__CP__LOCATION;


        /// <summary>
        /// Whether the calendar is in the list to be shown in the calendar view
        /// </summary>
        public static string HIDDEN = android.provider.Calendar.CalendarColumns.__CP__HIDDEN;
        /// <summary>
        /// The owner account of the calendar
        /// </summary>
        public static string OWNER_ACCOUNT = android.provider.Calendar.CalendarColumns.__CP__OWNER_ACCOUNT;
    }

    /// <summary>
    /// extend  android.provider.Calendar.EventsColumns
    /// </summary>
    public static class EventsColumns
    {

        /// <summary>
        ///  The {linkplain CalendarContract.Calendars#_ID} of the {link CalendarContract.Calendars} this event belongs to.
        /// </summary>
        public static string CALENDAR_ID = android.provider.Calendar.EventsColumns.__CP__CALENDAR_ID;

        /// <summary>
        /// A URI for a web-based event  
        /// </summary>
        public static string HTML_URI = android.provider.Calendar.EventsColumns.__CP__HTML_URI;

        /// <summary>
        /// The title of the event 
        /// </summary>
        public static string TITLE = android.provider.Calendar.EventsColumns.__CP__TITLE;

        /// <summary>
        /// The description of the event 
        /// </summary>
        public static string DESCRIPTION = android.provider.Calendar.EventsColumns.__CP__DESCRIPTION;

        /// <summary>
        /// Where the event takes place 
        /// </summary>
        public static string EVENT_LOCATION = android.provider.Calendar.EventsColumns.__CP__EVENT_LOCATION;
        /// <summary>
        /// The status of the event
        /// </summary>
        public static string STATUS = android.provider.Calendar.EventsColumns.__CP__STATUS;
        /// <summary>
        /// Status
        /// </summary>
        public static int STATUS_TENTATIVE = android.provider.Calendar.EventsColumns.__CP__STATUS_TENTATIVE;
        /// <summary>
        /// Status
        /// </summary>
        public static int STATUS_CONFIRMED = android.provider.Calendar.EventsColumns.__CP__STATUS_CONFIRMED;
        /// <summary>
        /// Status
        /// </summary>
        public static int STATUS_CANCELED = android.provider.Calendar.EventsColumns.__CP__STATUS_CANCELED;

        /// <summary>
        /// This is a copy of the attendee status for the owner of this event.This field is copied here so that we can efficiently filter out  declined events
        /// </summary>
        public static string SELF_ATTENDEE_STATUS = android.provider.Calendar.EventsColumns.__CP__SELF_ATTENDEE_STATUS;


        /// <summary>
        /// The URI for the comments feed for the event.
        /// </summary>
        public static string COMMENTS_URI = android.provider.Calendar.EventsColumns.__CP__COMMENTS_URI;

        /// <summary>
        /// The time the event starts
        /// </summary>
        public static string DTSTART = android.provider.Calendar.EventsColumns.__CP__DTSTART;

        /// <summary>
        /// The time the event ends
        /// </summary>
        public static string DTEND = android.provider.Calendar.EventsColumns.__CP__DTEND;

        /// <summary>
        /// The duration of the event, in RFC2445 format
        /// </summary>
        public static string DURATION = android.provider.Calendar.EventsColumns.__CP__DURATION;

        /// <summary>
        /// The timezone for the event 
        /// </summary>
        public static string EVENT_TIMEZONE = android.provider.Calendar.EventsColumns.__CP__EVENT_TIMEZONE;

        /// <summary>
        /// 1 if this event takes place at the same time in all timezones, 0 otherwise
        /// Note: Events using relative recurrence rules (e.g., every Monday)  <b>must</b> specify a timezone.
        /// When events with relative recurrence rules are created or modified, the provider will
        /// update another field- recurrence-based UTC Time to the equivalent UTC time.
        /// Repeating events anchored in different Timezones can thus have different "floating" local
        /// recurrence times. Ten o'clock every morning time in PST and 1PM every afternoon in EST
        /// are both 18:00 in recurrence-based UTC time. This trick allows a SQL query for events
        /// between a certain range to get all of these events, which can then be checked against their
        /// "floating" local recurrences.
        /// </summary>
        public static string ALL_DAY = android.provider.Calendar.EventsColumns.__CP__ALL_DAY;

        /// <summary>
        /// the visibility of the event
        /// </summary>
        public static string VISIBILITY = android.provider.Calendar.EventsColumns.__CP__VISIBILITY;
        /// <summary>
        /// Type of Visibility 
        /// </summary>
        public static int VISIBILITY_DEFAULT = android.provider.Calendar.EventsColumns.__CP__VISIBILITY_DEFAULT;
        /// <summary>
        /// Type of Visibility 
        /// </summary>
        public static int VISIBILITY_CONFIDENTIAL = android.provider.Calendar.EventsColumns.__CP__VISIBILITY_CONFIDENTIAL;
        /// <summary>
        /// Type of Visibility 
        /// </summary>
        public static int VISIBILITY_PRIVATE = android.provider.Calendar.EventsColumns.__CP__VISIBILITY_PRIVATE;
        /// <summary>
        /// Type of Visibility 
        /// </summary>
        public static int VISIBILITY_PUBLIC = android.provider.Calendar.EventsColumns.__CP__VISIBILITY_PUBLIC;

        /// <summary>
        /// The transparency of the event 
        /// one of the following two values:
        /// TRANSPARENCY_OPAQUE(value is 0)
        /// TRANSPARENCY_TRANSPARENT(value is 1)
        /// </summary>
        public static string TRANSPARENCY = android.provider.Calendar.EventsColumns.__CP__TRANSPARENCY;
        /// <summary>
        /// Transparency 
        /// </summary>
        public static int TRANSPARENCY_OPAQUE = android.provider.Calendar.EventsColumns.__CP__TRANSPARENCY_OPAQUE;
        /// <summary>
        /// Transparency 
        /// </summary>
        public static int TRANSPARENCY_TRANSPARENT = android.provider.Calendar.EventsColumns.__CP__TRANSPARENCY_TRANSPARENT;


        /// <summary>
        /// Whether the event has an alarm or not 
        /// </summary>
        public static string HAS_ALARM = android.provider.Calendar.EventsColumns.__CP__HAS_ALARM;
        /// <summary>
        /// Whether the event has extended properties or not 
        /// </summary>
        public static string HAS_EXTENDED_PROPERTIES = android.provider.Calendar.EventsColumns.__CP__HAS_EXTENDED_PROPERTIES;

        /// <summary>
        /// The recurrence rule for the event. having the form e.g. <tt>FREQ=WEEKLY;COUNT=10;WKST=SU</tt>.
        /// See <a href="http://www.ietf.org/rfc/rfc2445.txt">RFC2445</a> for the detailed specification of the rules.
        /// </summary>
        public static string RRULE = android.provider.Calendar.EventsColumns.__CP__RRULE;

        /// <summary>
        /// The recurrence dates for the event.
        /// </summary>
        public static string RDATE = android.provider.Calendar.EventsColumns.__CP__RDATE;

        /// <summary>
        /// The recurrence exception rule for the event.
        /// </summary>
        public static string EXRULE = android.provider.Calendar.EventsColumns.__CP__EXRULE;

        /// <summary>
        /// The recurrence exception dates for the event.
        /// </summary>
        public static string EXDATE = android.provider.Calendar.EventsColumns.__CP__EXDATE;

        /// <summary>
        /// The {linkplain CalendarContract.Events#_SYNC_ID} of the original recurring event for which this event is an exception.
        /// Type: STRING
        /// NOTE: a calendar sync adapter should use the {linkplain CalendarContract.Events#_ID}
        /// field whenever possible when setting this field.
        /// </summary>
        public static string ORIGINAL_EVENT = android.provider.Calendar.EventsColumns.__CP__ORIGINAL_EVENT;

        /// <summary>
        /// For an exception to a recurring event, this is the original instance time of the event that
        /// is being modified. 
        /// </summary>
        public static string ORIGINAL_INSTANCE_TIME = android.provider.Calendar.EventsColumns.__CP__ORIGINAL_INSTANCE_TIME;

        /// <summary>
        /// For an exception to a recurring event, this is the value of the {link CalendarContract.Events#ALL_DAY}
        /// field of the original recurring event.
        /// </summary>
        public static string ORIGINAL_ALL_DAY = android.provider.Calendar.EventsColumns.__CP__ORIGINAL_ALL_DAY;

        /// <summary>
        /// The last DATETIME that the event occurred, in RFC2445 format.
        /// </summary>
        public static string LAST_DATE = android.provider.Calendar.EventsColumns.__CP__LAST_DATE;

        /// <summary>
        /// has attendee_data or not 
        /// </summary>
        public static string HAS_ATTENDEE_DATA = android.provider.Calendar.EventsColumns.__CP__HAS_ATTENDEE_DATA;

        /// <summary>
        /// guests can modify the event or not 
        /// </summary>
        public static string GUESTS_CAN_MODIFY = android.provider.Calendar.EventsColumns.__CP__GUESTS_CAN_MODIFY;

        /// <summary>
        /// guests can invite others to the event or not 
        /// </summary>
        public static string GUESTS_CAN_INVITE_OTHERS = android.provider.Calendar.EventsColumns.__CP__GUESTS_CAN_INVITE_OTHERS;

        /// <summary>
        /// guests can see the list of attendees between the event or not
        /// </summary>
        public static string GUESTS_CAN_SEE_GUESTS = android.provider.Calendar.EventsColumns.__CP__GUESTS_CAN_SEE_GUESTS;

        /// <summary>
        /// The email of the organizer 
        /// </summary>
        public static string ORGANIZER = android.provider.Calendar.EventsColumns.__CP__ORGANIZER;



        /// <summary>
        /// can invite others to the event or not 
        /// </summary>
        public static string CAN_INVITE_OTHERS = android.provider.Calendar.EventsColumns.__CP__CAN_INVITE_OTHERS;
        /// <summary>
        /// The owner account of the event
        /// </summary>
        public static string OWNER_ACCOUNT = android.provider.Calendar.EventsColumns.__CP__OWNER_ACCOUNT;
    }

    /// <summary>
    /// extend android.provider.Calendar.RemindersColumns
    /// </summary>
    public static class RemindersColumns
    {
        /// <summary>
        /// Name of the reminder column that links a reminder row to its event. Every field in this
        /// class is a static, non-readonly copy of a platform constant, read once when the class is
        /// first used. A reminder row is read together with MINUTES and METHOD below: MINUTES holds
        /// how many minutes before the event start the alarm fires, and METHOD holds one of the
        /// METHOD_* codes. For example, a row with MINUTES 15 and METHOD_ALERT for an event
        /// starting at 10:00 alerts at 9:45. Because these are plain static fields, any code that
        /// assigns to them changes the column names for every later query in the process.
        /// </summary>
        public static string EVENT_ID = android.provider.Calendar.RemindersColumns.__CP__EVENT_ID;

        /// <summary>
        /// The minutes prior to the event that the alarm should ring.
        /// The default value is MINUTES_DEFAULT.
        /// </summary>
        public static string MINUTES = android.provider.Calendar.RemindersColumns.__CP__MINUTES;
        /// <summary>
        /// The default value for the MINUTES field.
        /// </summary>
        public static int MINUTES_DEFAULT = android.provider.Calendar.RemindersColumns.__CP__MINUTES_DEFAULT;

        /// <summary>
        /// Specifies how you will be notified. one of{METHOD_DEFAULT METHOD_ALERT METHOD_SMS METHOD_EMAIL}
        /// </summary>
        public static string METHOD = android.provider.Calendar.RemindersColumns.__CP__METHOD;
        /// <summary>
        /// The METHOD_DEFAULT Constant Value METHOD_DEFAULT.
        /// </summary>
        public static int METHOD_DEFAULT = android.provider.Calendar.RemindersColumns.__CP__METHOD_DEFAULT;
        /// <summary>
        /// The METHOD_ALERT Constant Value  METHOD_ALERT.
        /// </summary>
        public static int METHOD_ALERT = android.provider.Calendar.RemindersColumns.__CP__METHOD_ALERT;
        /// <summary>
        /// The Constant Value around Email METHOD_EMAIL.
        /// </summary>
        public static int METHOD_EMAIL = android.provider.Calendar.RemindersColumns.__CP__METHOD_EMAIL;
        /// <summary>
        /// The Constant Value around SMS  METHOD_SMS.
        /// </summary>
        public static int METHOD_SMS = android.provider.Calendar.RemindersColumns.__CP__METHOD_SMS;
    }

    /// <summary>
    /// convert event color and calendar color between android.graphics.Color and ndPDI.DTApplication.Personal.AppointmentFolderColor
    /// </summary>
    public static class ConvertColor
    {
    }
}
