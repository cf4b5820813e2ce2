// Stand-in for the Android SDK's android.provider constants that the suite copies (Calendar columns,
// NdSettings keys): names as the SDK gives them, vendor keys in lower case.
namespace android.provider
{
    public class Calendar
    {
        public static class CalendarColumns
        {
            public const string __CP__SOURCE_ID = "_sync_id";
            public const string __CP__COLOR = "color";
            public const string __CP__ACCESS_LEVEL = "access_level";
            public const int __CP__NO_ACCESS = 0;
            public const int __CP__FREEBUSY_ACCESS = 100;
            public const int __CP__READ_ACCESS = 200;
            public const int __CP__RESPOND_ACCESS = 300;
            public const int __CP__OVERRIDE_ACCESS = 400;
            public const int __CP__CONTRIBUTOR_ACCESS = 500;
            public const int __CP__EDITOR_ACCESS = 600;
            public const int __CP__OWNER_ACCESS = 700;
            public const int __CP__ROOT_ACCESS = 800;
            public const string __CP__SELECTED = "selected";
            public const string __CP__TIMEZONE = "timezone";
            public const string __CP__SYNC_EVENTS = "sync_events";
            public const string __CP__SYNC_STATE = "_sync_state";
            public const string __CP__DEFAULT_SORT_ORDER = "displayName";
            public const string __CP__URL = "url";
            public const string __CP__NAME = "name";
            public const string __CP__DISPLAY_NAME = "displayName";
            public const string __CP__LOCATION = "location";
            public const string __CP__HIDDEN = "hidden";
            public const string __CP__OWNER_ACCOUNT = "ownerAccount";
        }

        public static class EventsColumns
        {
            public const string __CP__CALENDAR_ID = "calendar_id";
            public const string __CP__HTML_URI = "htmlUri";
            public const string __CP__TITLE = "title";
            public const string __CP__DESCRIPTION = "description";
            public const string __CP__EVENT_LOCATION = "eventLocation";
            public const string __CP__STATUS = "eventStatus";
            public const int __CP__STATUS_TENTATIVE = 0;
            public const int __CP__STATUS_CONFIRMED = 1;
            public const int __CP__STATUS_CANCELED = 2;
            public const string __CP__SELF_ATTENDEE_STATUS = "selfAttendeeStatus";
            public const string __CP__COMMENTS_URI = "commentsUri";
            public const string __CP__DTSTART = "dtstart";
            public const string __CP__DTEND = "dtend";
            public const string __CP__DURATION = "duration";
            public const string __CP__EVENT_TIMEZONE = "eventTimezone";
            public const string __CP__ALL_DAY = "allDay";
            public const string __CP__VISIBILITY = "visibility";
            public const int __CP__VISIBILITY_DEFAULT = 0;
            public const int __CP__VISIBILITY_CONFIDENTIAL = 1;
            public const int __CP__VISIBILITY_PRIVATE = 2;
            public const int __CP__VISIBILITY_PUBLIC = 3;
            public const string __CP__TRANSPARENCY = "transparency";
            public const int __CP__TRANSPARENCY_OPAQUE = 0;
            public const int __CP__TRANSPARENCY_TRANSPARENT = 1;
            public const string __CP__HAS_ALARM = "hasAlarm";
            public const string __CP__HAS_EXTENDED_PROPERTIES = "hasExtendedProperties";
            public const string __CP__RRULE = "rrule";
            public const string __CP__RDATE = "rdate";
            public const string __CP__EXRULE = "exrule";
            public const string __CP__EXDATE = "exdate";
            public const string __CP__ORIGINAL_EVENT = "originalEvent";
            public const string __CP__ORIGINAL_INSTANCE_TIME = "originalInstanceTime";
            public const string __CP__ORIGINAL_ALL_DAY = "originalAllDay";
            public const string __CP__LAST_DATE = "lastDate";
            public const string __CP__HAS_ATTENDEE_DATA = "hasAttendeeData";
            public const string __CP__GUESTS_CAN_MODIFY = "guestsCanModify";
            public const string __CP__GUESTS_CAN_INVITE_OTHERS = "guestsCanInviteOthers";
            public const string __CP__GUESTS_CAN_SEE_GUESTS = "guestsCanSeeGuests";
            public const string __CP__ORGANIZER = "organizer";
            public const string __CP__CAN_INVITE_OTHERS = "canInviteOthers";
            public const string __CP__OWNER_ACCOUNT = "ownerAccount";
        }

        public static class RemindersColumns
        {
            public const string __CP__EVENT_ID = "event_id";
            public const string __CP__MINUTES = "minutes";
            public const int __CP__MINUTES_DEFAULT = -1;
            public const string __CP__METHOD = "method";
            public const int __CP__METHOD_DEFAULT = 0;
            public const int __CP__METHOD_ALERT = 1;
            public const int __CP__METHOD_EMAIL = 2;
            public const int __CP__METHOD_SMS = 3;
        }
    }

    public class NdSettings
    {
        public static class System
        {
            public const string __CP__CURRENT_LOCALE = "current_locale";
            public const string __CP__QWERTY_BOARD = "qwerty_board";
            public const string __CP__FULL_SCREEN_HAND = "full_screen_hand";
            public const string __CP__T9_BOARD = "t9_board";
            public const string __CP__DEFAULT_INPUT_METHOD = "default_input_method";
            public const string __CP__AIRPLANE_MODE_ON = "airplane_mode_on";
            public const string __CP__DATA_ROAMING = "data_roaming";
            public const string __CP__AUTO_BRIGHTNESS = "screen_brightness_mode";
            public const string __CP__SCREEN_OFF_TIMEOUT = "screen_off_timeout";
            public const string __CP__SCREEN_BRIGHTNESS = "screen_brightness";
            public const string __CP__FONT_SCALE = "font_scale";
            public const string __CP__MODE_RINGER = "mode_ringer";
            public const string __CP__VIBRATE_ON = "vibrate_on";
            public const string __CP__VOLUME_RING = "volume_ring";
            public const string __CP__VOLUME_SYSTEM = "volume_system";
            public const string __CP__VOLUME_RING_LAST_AUDIBLE = "volume_ring_last_audible";
            public const string __CP__VOLUME_MUSIC = "volume_music";
            public const string __CP__VOLUME_MUSIC_LAST_AUDIBLE = "volume_music_last_audible";
            public const string __CP__RINGTONE = "ringtone";
            public const string __CP__NOTIFICATION_SOUND = "notification_sound";
            public const string __CP__ALARM_SOUND = "alarm_alert";
            public const string __CP__PERSONALIZATION_CALENDAR_RINGTONE_GENERAL = "personalization_calendar_ringtone_general";
            public const string __CP__PERSONALIZATION_CALLER_RINGTONE_GENERAL = "personalization_caller_ringtone_general";
            public const string __CP__PERSONALIZATION_MESSAGE_RINGTONE_GENERAL = "personalization_message_ringtone_general";
            public const string __CP__AUTO_TIME = "auto_time";
            public const string __CP__TIME_12_24 = "time_12_24";
            public const string __CP__DATE_FORMAT = "date_format";
            public const string __CP__CURRENT_PROFILE = "current_profile";
            public const string __CP__CURRENT_CONNECTION = "current_connection";
            public const string __CP__LISTEN_FOR_TICKLES = "listen_for_tickles";
            public const string __CP__SYNC_PROVIDER_GMAIL = "sync_provider_gmail";
            public const string __CP__SYNC_PROVIDER_CALENDAR = "sync_provider_calendar";
            public const string __CP__SYNC_PROVIDER_CONTACTS = "sync_provider_contacts";
        }

        public static class Secure
        {
            public const string __CP__INSTALL_NON_MARKET_APPS = "install_non_market_apps";
            public const string __CP__LOCATION_PROVIDERS_ALLOWED = "location_providers_allowed";
            public const string __CP__WIFI_ON = "wifi_on";
            public const string __CP__WIFI_NETWORKS_AVAILABLE_NOTIFICATION_ON = "wifi_networks_available_notification_on";
        }
    }
}
