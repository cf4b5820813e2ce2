''' <summary>
''' Defines a contract through which callers read device file and folder locations as strings,
''' without knowing how an implementation builds them. Every member except CheckPathByVersion is a
''' parameterless read-only String property. CheckPathByVersion is a function that takes one path
''' string and returns another. Since nothing here can be set, callers only read values that the
''' implementing class supplies.
''' </summary>
Public Interface IiPhoneCommonPath

    ''' <summary>
    ''' This is the only member that takes input. It receives a path string and returns a string.
    ''' The interface sets no rule for null or empty input, so each implementing class decides how
    ''' to handle it.
    ''' </summary>
    Function CheckPathByVersion(ByVal path As String) As String

    ''' <summary>
    ''' From here to the end, every property is ReadOnly, so an implementing class must supply a Get
    ''' accessor for each one. This interface exposes no setter for any of them. The names end in
    ''' _DB, _Folder, _Plist, _Path or _File, but all of them return String, so the compiler cannot
    ''' tell a file from a folder and callers must know which one they hold.
    ''' </summary>
    ReadOnly Property AddressBook_DB() As String
    ReadOnly Property AddressImages_DB() As String
    ReadOnly Property AddressBook_Folder() As String
    ReadOnly Property PeoplePicker_Plist() As String
    ReadOnly Property SpeedDial_Plist() As String
    ReadOnly Property CallHistory_DB() As String
    ReadOnly Property CallHistory_Folder() As String
    ReadOnly Property Calendar_DB() As String
    ReadOnly Property Calendar_Folder() As String
    ReadOnly Property Notes_DB() As String
    ReadOnly Property Notes_Folder() As String
    ReadOnly Property Mail_Folder() As String
    ReadOnly Property UISounds_Folder() As String
    ReadOnly Property Camera_Folder() As String
    ReadOnly Property Camera_100APPLE_Folder() As String
    ReadOnly Property Camera_999APPLE_Folder() As String
    ReadOnly Property Camera_MISC_Folder() As String
    ReadOnly Property PhotosLibrary_Folder() As String
    ReadOnly Property iTunes_Control_Folder() As String
    ReadOnly Property iTunes_DB() As String
    ReadOnly Property iTunes_CDB() As String
    ReadOnly Property SMS_DB() As String
    ReadOnly Property SMS_Folder() As String
    ReadOnly Property Ringtones_Plist() As String
    ReadOnly Property Ringtones_Folder() As String
    ReadOnly Property Ringtones_Library_Folder() As String
    ReadOnly Property Safari_Folder() As String
    ReadOnly Property Wallpaper_Folder() As String
    ReadOnly Property LockBackground_Folder() As String
    ''' <summary>
    ''' LockBackground has both a _Folder member and a _Path member. They are separate values, and
    ''' the interface does not tie one to the other.
    ''' </summary>
    ReadOnly Property LockBackground_Path() As String
    ReadOnly Property HomeBackground_Path() As String
    ReadOnly Property Clock_Plist() As String
    ReadOnly Property ABPhoneFormats_Plist() As String
    ReadOnly Property Appsupport_File() As String
    ReadOnly Property IconDisplayOrder_Plist() As String
    ReadOnly Property Calldata_DB() As String
    ReadOnly Property Springboard_Plist() As String
    ReadOnly Property Stocks_Plist() As String
    ReadOnly Property Maps_Plist() As String
    ReadOnly Property Maps_DB() As String
    ReadOnly Property Voicemail_DB() As String
    ReadOnly Property Weather_DB() As String
    ReadOnly Property WebClips_Folder() As String
    ReadOnly Property WorldClock_Plist() As String
    ReadOnly Property YoutubeCache_Folder() As String
    ReadOnly Property Wifi_Plist() As String
    ReadOnly Property NetworkPreferences_Plist() As String
    ReadOnly Property NetworkIdentification_Plist() As String
    ReadOnly Property SystemPreferences_Plist() As String
    ReadOnly Property VoiceMemos_Folder() As String
    ReadOnly Property VoiceMemos_DB() As String
    ReadOnly Property IPA_Folder() As String
    ReadOnly Property Daemon_Folder() As String
    ReadOnly Property DaemonCmd_Folder() As String
    ReadOnly Property DaemonSms_Folder() As String
    ReadOnly Property DaemonInstaller_Folder() As String
    ReadOnly Property Firewall_Folder() As String
    ReadOnly Property Firewall_DB() As String
    ReadOnly Property Firewall_Plist() As String
    ReadOnly Property Books_Folder() As String
    ReadOnly Property Books_History() As String
    ReadOnly Property Books_Log() As String
    ReadOnly Property Books_HistoryDB() As String
    ReadOnly Property Rss_Folder() As String
    ''' <summary>
    ''' The names from here on break the suffix pattern above. Use them exactly as they stand.
    ''' </summary>
    ReadOnly Property SnapImage() As String
    ReadOnly Property ndInstaller_List() As String
    ReadOnly Property ipa_List() As String
    ReadOnly Property ndMyDiskPath() As String
    ReadOnly Property PDF_Folder() As String
    ReadOnly Property SummerBoardThemes_Folder() As String
    ReadOnly Property SummerBoardSetting_Plist() As String
    ReadOnly Property PXL_DB_Folder() As String
    ReadOnly Property PxlPickup_Folder() As String
    ReadOnly Property PXL_App_Plist() As String
    ReadOnly Property weDict_Folder() As String
    ReadOnly Property VNotes_Folder() As String
    ReadOnly Property TQReaderLog_Folder() As String
    ReadOnly Property LumaQQ_Folder() As String
    ReadOnly Property iCosta_Folder() As String
    ReadOnly Property Installer_Folder() As String

    ''' <summary>
    ''' Any member added to this interface must also be implemented by every class that implements
    ''' it, or those classes stop compiling.
    ''' </summary>
    ReadOnly Property Pxl_SpeakEasy_Folder() As String
    ReadOnly Property Pxl_SpeakEasy_DB() As String
End Interface
