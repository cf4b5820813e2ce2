using android.provider;
using System;


namespace PriviZo.Platform.Android.AndroidProvider.Settings
{
    /// <summary>
    /// extend android.provider.NdSettings
    /// </summary>
    public static class SettingName
    {
        #region bass setting

        /// <summary>
        /// The current locale identifier 
        /// </summary>
        public static string CURRENT_LOCALE = android.provider.NdSettings.System.__CP__CURRENT_LOCALE;

        /// <summary>
        /// use the keyboard board
        /// </summary>
        public static string QWERTY_BOARD = android.provider.NdSettings.System.__CP__QWERTY_BOARD;

        #endregion

        #region Display

        /// <summary>
        /// Whether the full-screen brushing gesture is allowed 
        /// </summary>
        public static string FULL_SCREEN_HAND = android.provider.NdSettings.System.__CP__FULL_SCREEN_HAND;

        /// <summary>
        /// use the number9 board
        /// </summary>
        public static string T9_BOARD = android.provider.NdSettings.System.__CP__T9_BOARD;

        /// <summary>
        ///  The default input methods inputMethodManagerService.java
        /// </summary>
        public static string DEFAULT_INPUT_METHOD = android.provider.NdSettings.System.__CP__DEFAULT_INPUT_METHOD;

        #endregion

        #region security
        /// <summary>
        /// 1:Airplanemode on,0:Airplane mode off
        /// </summary>
        public static string AIRPLANE_MODE_ON = android.provider.NdSettings.System.__CP__AIRPLANE_MODE_ON;

        /// <summary>
        /// Whether we should register and allow network transfers while roaming. For example 0:disclose,1:enable
        /// </summary>
        public static string DATA_ROAMING = android.provider.NdSettings.System.__CP__DATA_ROAMING;
        #endregion

        #region time setting

        /// <summary>
        ///  Whether brightness should be automatically adjusted based on ambient "1" for on, "0" for off.
        /// </summary>
        public static string AUTO_BRIGHTNESS = android.provider.NdSettings.System.__CP__AUTO_BRIGHTNESS;

        /// <summary>
        /// The time before the screen turns off
        /// </summary>
        public static string SCREEN_OFF_TIMEOUT = android.provider.NdSettings.System.__CP__SCREEN_OFF_TIMEOUT;

        /// <summary>
        /// The screen backlight brightness between 0 and 255
        /// </summary>
        public static string SCREEN_BRIGHTNESS = android.provider.NdSettings.System.__CP__SCREEN_BRIGHTNESS;

        /// <summary>
        /// Scaling factor for fonts, float. or none the default size of 1.0.
        /// </summary>
        public static string FONT_SCALE = android.provider.NdSettings.System.__CP__FONT_SCALE;

        #endregion

        #region Sound and display
        /// <summary>
        /// Specifies what mode the device is in (silent, vibrate, etc.)
        /// One of{-1 RINGER_MODE_SILENT}, {0 RINGER_MODE_NORMAL}, {1 RINGER_MODE_VIBRATE}, {2 RINGER_MODE_VIBRATE_AND_RING}
        /// </summary>
        public static string MODE_RINGER = android.provider.NdSettings.System.__CP__MODE_RINGER;

        /// <summary>
        /// Whether the phone vibrates when it is ringing
        /// </summary>
        public static string VIBRATE_ON = android.provider.NdSettings.System.__CP__VIBRATE_ON;

        /// <summary>
        /// The current volume for phone  
        /// </summary>
        public static string VOLUME_RING = android.provider.NdSettings.System.__CP__VOLUME_RING;

        /// <summary>
        /// The current volume for alarm
        /// </summary>
        public static string VOLUME_SYSTEM = android.provider.NdSettings.System.__CP__VOLUME_SYSTEM;

        /// <summary>
        /// The last audible value for phone(not 0)
        /// </summary>
        public static string VOLUME_RING_LAST_AUDIBLE = android.provider.NdSettings.System.__CP__VOLUME_RING_LAST_AUDIBLE;

        /// <summary>
        /// The current volume for music
        /// </summary>
        public static string VOLUME_MUSIC = android.provider.NdSettings.System.__CP__VOLUME_MUSIC;

        /// <summary>
        /// the last audible value for music (not 0)
        /// </summary>
        public static string VOLUME_MUSIC_LAST_AUDIBLE = android.provider.NdSettings.System.__CP__VOLUME_MUSIC_LAST_AUDIBLE;

        /// <summary>
        /// The ring tone for phone
        /// </summary>
        public static string RINGTONE = android.provider.NdSettings.System.__CP__RINGTONE;

        /// <summary>
        /// The ring tone for alarm
        /// </summary>
        public static string NOTIFICATION_SOUND = android.provider.NdSettings.System.__CP__NOTIFICATION_SOUND;

        /// <summary>
        /// /The ring tone for sms
        /// </summary>
        public static string ALARM_SOUND = android.provider.NdSettings.System.__CP__ALARM_SOUND;

        /// <summary>
        /// The ring tone for calendar's calendar reminder of event
        /// </summary>
        public static string PERSONALIZATION_CALENDAR_RINGTONE_GENERAL = android.provider.NdSettings.System.__CP__PERSONALIZATION_CALENDAR_RINGTONE_GENERAL;

        /// <summary>
        /// The ring tone for when phone's been parted.
        /// </summary>
        public static string PERSONALIZATION_CALLER_RINGTONE_GENERAL = android.provider.NdSettings.System.__CP__PERSONALIZATION_CALLER_RINGTONE_GENERAL;

        /// <summary>
        /// The ring tone for when message's been arrived. 
        /// </summary>
        public static string PERSONALIZATION_MESSAGE_RINGTONE_GENERAL = android.provider.NdSettings.System.__CP__PERSONALIZATION_MESSAGE_RINGTONE_GENERAL;

        /// <summary>
        /// The notification sound
        /// </summary>
        public static string NOTIFICALTION_SOUND = android.provider.NdSettings.System.__CP__NOTIFICATION_SOUND;
        #endregion

        #region 时间设置

        /// <summary>
        /// Whether the auto time is open or not
        /// One of{0:DateTime.AutoTime_Off ,1:DateTime.AutoTime_On}        
        /// </summary>
        public static string AUTO_TIME = android.provider.NdSettings.System.__CP__AUTO_TIME;

        /// <summary>
        /// The is 12/24 hour time is settled or not
        /// One of{12,24}
        /// </summary>
        public static string TIME_12_24 = android.provider.NdSettings.System.__CP__TIME_12_24;

        /// <summary>
        /// The settled date style  DateTime.FormateType
        /// </summary>
        public static string DATE_FORMAT = android.provider.NdSettings.System.__CP__DATE_FORMAT;
        #endregion

        #region 情景模式

        /// <summary>
        /// current profile
        /// </summary>
        public static string CURRENT_PROFILE = android.provider.NdSettings.System.__CP__CURRENT_PROFILE;
        #endregion

        #region 数据网络

        /// <summary>
        /// current connection
        /// </summary>
        public static string CURRENT_CONNECTION = android.provider.NdSettings.System.__CP__CURRENT_CONNECTION;
        #endregion

        #region 更多设置
        /// <summary>
        /// Whether someone has sync'd data to us.
        /// </summary>
        public static string LISTEN_FOR_TICKLES = android.provider.NdSettings.System.__CP__LISTEN_FOR_TICKLES;

        /// <summary>
        /// get provider of sync gmail
        /// </summary>
        public static string SYNC_PROVIDER_GMAIL = android.provider.NdSettings.System.__CP__SYNC_PROVIDER_GMAIL;

        /// <summary>
        /// get provider of sync calendar
        /// </summary>
        public static string SYNC_PROVIDER_CALENDAR = android.provider.NdSettings.System.__CP__SYNC_PROVIDER_CALENDAR;
        /// <summary>
        /// get provider of sync contacts
        /// </summary>
        public static string SYNC_PROVIDER_CONTACTS = android.provider.NdSettings.System.__CP__SYNC_PROVIDER_CONTACTS;

        /// <summary>
        /// allow install other appliactions
        /// </summary>
        public static string INSTALL_NON_MARKET_APPS = android.provider.NdSettings.Secure.__CP__INSTALL_NON_MARKET_APPS;

        /// <summary>
        /// Whether gps is opened
        /// </summary>
        public static string LOCATION_PROVIDERS_ALLOWED = android.provider.NdSettings.Secure.__CP__LOCATION_PROVIDERS_ALLOWED;
        
        /// <summary>
        /// Whether wifi is opened
        /// </summary>
        public static string WIFI_ON = android.provider.NdSettings.Secure.__CP__WIFI_ON;

        /// <summary>
        /// Whether wifi hotspot started
        /// </summary>
        public static string WIFI_NETWORKS_AVAILABLE_NOTIFICATION_ON = android.provider.NdSettings.Secure.__CP__WIFI_NETWORKS_AVAILABLE_NOTIFICATION_ON;
        #endregion

    }
}
