' Holds the device-independent side of a phone connection. An abstract device base tracks
' connection state and raises connect, disconnect and delete events. A path class maps named data
' locations to absolute device paths for a firmware number, and two event-argument classes carry
' delete data. A derived device implements Version and the file operations, then calls OnConnect,
' which turns Version into a number such as 312 and builds the path helper from it. Until then
' CommonPath is Nothing. Around a delete, the protected methods let handlers veto it first and
' then report how it went.
Imports System.IO
''' <summary>
''' Event data for after a delete. Handlers can read back only the path, because isDir, success and
''' err have setters but no getters in this class.
''' </summary>
Public Class iPhoneDirectoryOrFileDeletedEventArgs
    Inherits EventArgs

    Private m_filename As String
    Private m_isDir As Boolean = False
    Private m_success As Boolean
    Private m_err As Exception
    ''' <summary>
    ''' Copies the arguments into the fields as given. The constructor never assigns err, so the
    ''' caller's variable is not changed even though it is passed ByRef.
    ''' </summary>
    Public Sub New(ByVal filename As String, ByVal isDir As Boolean, ByVal success As Boolean, ByRef err As Exception)
        Me.m_filename = filename
        Me.m_isDir = isDir
        Me.m_success = success
        Me.m_err = err
    End Sub
    ''' <summary>
    ''' Declared without an As clause, so the path is returned typed as Object.
    ''' </summary>
    Public ReadOnly Property FileName()
        Get
            Return Me.m_filename
        End Get
    End Property
    ''' <summary>
    ''' Returns the same stored string as FileName, so the two never differ.
    ''' </summary>
    Public ReadOnly Property FullPath()
        Get
            Return Me.m_filename
        End Get
    End Property
    Public WriteOnly Property IsDir As Boolean
        Set(ByVal value As Boolean)
            Me.m_isDir = value
        End Set
    End Property
    Public WriteOnly Property Success As Boolean
        Set(ByVal value As Boolean)
            Me.m_success = value
        End Set
    End Property
    Public WriteOnly Property err As Exception
        Set(ByVal value As Exception)
            Me.m_err = value
        End Set
    End Property
End Class
''' <summary>
''' Event data for before a delete. One instance is handed to every handler in turn, so each handler
''' sees Cancel as earlier handlers left it, and the last one to set it decides.
''' </summary>
Public Class iPhoneDirectoryOrFileDeletingEventArgs
    Inherits EventArgs

    Private m_filename As String
    Private m_isDir As Boolean = False
    Private m_cancel As Boolean = False
    ''' <summary>
    ''' cancel is only the starting value, and OnDirectoryOrFileDeleting always passes False.
    ''' </summary>
    Public Sub New(ByVal filename As String, ByVal isDir As Boolean, ByVal cancel As Boolean)
        Me.m_filename = filename
        Me.m_isDir = isDir
        Me.m_cancel = cancel
    End Sub
    Public ReadOnly Property FileName()
        Get
            Return Me.m_filename
        End Get
    End Property
    Public ReadOnly Property FullPath()
        Get
            Return Me.m_filename
        End Get
    End Property
    ''' <summary>
    ''' Typed as Object like FileName, so the flag comes back as a boxed Boolean.
    ''' </summary>
    Public ReadOnly Property IsDir()
        Get
            Return Me.m_isDir
        End Get
    End Property
    ''' <summary>
    ''' Typed as Object, but the setter runs CBool. True or 1 cancel, while False or 0 do not. A
    ''' value CBool cannot convert throws InvalidCastException inside the handler that set it.
    ''' </summary>
    Public Property Cancel As Object
        Get
            Return Me.m_cancel
        End Get
        Set(ByVal value As Object)
            Me.m_cancel = CBool(value)
        End Set
    End Property
End Class
''' <summary>
''' Maps named data locations to device paths. Each property returns a location relative to the
''' user's home folder, and CheckPathByVersion makes it absolute for the firmware number held here.
''' </summary>
Public Class iPhoneCommonPath
    Implements IiPhoneCommonPath
    ''' <summary>
    ''' The firmware number uses three digits, so 1.1.4 is 114. The default of 114 is not below 113,
    ''' so a helper built without a version uses /private/var/mobile/.
    ''' </summary>
    Private firmwareVersion As Integer = 114
    Sub New()
    End Sub
    Sub New(ByVal version As Integer)
        firmwareVersion = version
    End Sub

    ''' <summary>
    ''' Resets the firmware number after construction. Later CheckPathByVersion calls use the new
    ''' home folder; strings returned earlier are unaffected.
    ''' </summary>
    Public Sub IniData(ByVal version As Integer)
        firmwareVersion = version
    End Sub

    ''' <summary>
    ''' The full path on the phone. Firmware before 1.1.3 (113) keeps the user's data under
    ''' /private/var/root, later ones under /private/var/mobile; Library, Documents and Media lie
    ''' in that home folder, the other paths (DCIM, iTunes_Control, _ndshare...) in its Media.
    ''' </summary>
    Public Function CheckPathByVersion(ByVal path As String) As String Implements IiPhoneCommonPath.CheckPathByVersion
        Dim home As String = If(firmwareVersion < 113, "/private/var/root/", "/private/var/mobile/")
        ' Normalising first lets either separator be used and drops leading slashes. For example,
        ' "\DCIM\100APPLE\" becomes "DCIM/100APPLE/". A Nothing path throws NullReferenceException
        ' here.
        path = path.Replace("\", "/").TrimStart("/"c)
        ' The prefix test is case-sensitive and needs the trailing slash, so "library/x" or a bare
        ' "Library" falls through to the Media branch. At firmware 312, "Library\SMS\sms.db" gives
        ' "/private/var/mobile/Library/SMS/sms.db"; at 112 the same path gives
        ' "/private/var/root/Library/SMS/sms.db".
        If path.StartsWith("Library/") OrElse path.StartsWith("Documents/") OrElse path.StartsWith("Media/") Then
            Return home & path
        End If
        ' Anything else is treated as a Media entry. At 312, "DCIM\100APPLE\" gives
        ' "/private/var/mobile/Media/DCIM/100APPLE/", and an empty path gives the Media folder
        ' itself. Values that already start with "Media/" took the branch above, so Media is never
        ' doubled.
        Return home & "Media/" & path
    End Function
    ''' <summary>
    ''' The values below are relative and mostly use backslashes. They become device paths only
    ''' after CheckPathByVersion swaps the separators and adds the home folder. Folder values mostly
    ''' end with a separator, so a file name can be appended directly.
    ''' </summary>
    Public ReadOnly Property AddressBook_DB As String Implements IiPhoneCommonPath.AddressBook_DB
        Get
            Return "Library\AddressBook\AddressBook.sqlitedb"
        End Get
    End Property
    Public ReadOnly Property AddressImages_DB As String Implements IiPhoneCommonPath.AddressImages_DB
        Get
            Return "Library\AddressBook\AddressBookImages.sqlitedb"
        End Get
    End Property
    Public ReadOnly Property AddressBook_Folder As String Implements IiPhoneCommonPath.AddressBook_Folder
        Get
            Return "Library\AddressBook\"
        End Get
    End Property
    ''' <summary>
    ''' Returns the same file as SpeedDial_Plist. Changing one string does not change the other.
    ''' </summary>
    Public ReadOnly Property PeoplePicker_Plist As String Implements IiPhoneCommonPath.PeoplePicker_Plist
        Get
            Return "Library\Preferences\com.apple.mobilephone.speeddial.plist"
        End Get
    End Property
    Public ReadOnly Property SpeedDial_Plist As String Implements IiPhoneCommonPath.SpeedDial_Plist
        Get
            Return "Library\Preferences\com.apple.mobilephone.speeddial.plist"
        End Get
    End Property
    Public ReadOnly Property CallHistory_DB As String Implements IiPhoneCommonPath.CallHistory_DB
        Get
            Return "Library\CallHistory\call_history.db"
        End Get
    End Property
    Public ReadOnly Property CallHistory_Folder As String Implements IiPhoneCommonPath.CallHistory_Folder
        Get
            Return "Library\CallHistory\"
        End Get
    End Property
    Public ReadOnly Property Calendar_DB As String Implements IiPhoneCommonPath.Calendar_DB
        Get
            Return "Library\Calendar\Calendar.sqlitedb"
        End Get
    End Property
    Public ReadOnly Property Calendar_Folder As String Implements IiPhoneCommonPath.Calendar_Folder
        Get
            Return "Library\Calendar\"
        End Get
    End Property
    Public ReadOnly Property Notes_DB As String Implements IiPhoneCommonPath.Notes_DB
        Get
            Return "Library\Notes\notes.sqlite"
        End Get
    End Property
    Public ReadOnly Property Notes_Folder As String Implements IiPhoneCommonPath.Notes_Folder
        Get
            Return "Library\Notes\"
        End Get
    End Property
    Public ReadOnly Property Mail_Folder As String Implements IiPhoneCommonPath.Mail_Folder
        Get
            Return "Library\Mail\"
        End Get
    End Property
    Public ReadOnly Property UISounds_Folder As String Implements IiPhoneCommonPath.UISounds_Folder
        Get
            Return "Library\UISound\"
        End Get
    End Property
    ''' <summary>
    ''' Camera entries do not start with Library, so CheckPathByVersion places them under Media. For
    ''' example, "DCIM\MISC\" becomes home plus "Media/DCIM/MISC/".
    ''' </summary>
    Public ReadOnly Property Camera_Folder As String Implements IiPhoneCommonPath.Camera_Folder
        Get
            Return "DCIM\"
        End Get
    End Property
    Public ReadOnly Property Camera_100APPLE_Folder As String Implements IiPhoneCommonPath.Camera_100APPLE_Folder
        Get
            Return "DCIM\100APPLE\"
        End Get
    End Property
    Public ReadOnly Property Camera_999APPLE_Folder As String Implements IiPhoneCommonPath.Camera_999APPLE_Folder
        Get
            Return "DCIM\999APPLE\"
        End Get
    End Property
    Public ReadOnly Property Camera_MISC_Folder As String Implements IiPhoneCommonPath.Camera_MISC_Folder
        Get
            Return "DCIM\MISC\"
        End Get
    End Property
    ''' <summary>
    ''' Starts with "Library\", so unlike iTunes_Control_Folder it resolves under the home Library
    ''' rather than under Media.
    ''' </summary>
    Public ReadOnly Property PhotosLibrary_Folder As String Implements IiPhoneCommonPath.PhotosLibrary_Folder
        Get
            Return "Library\iTunes_Control\iLibrary\"
        End Get
    End Property
    Public ReadOnly Property iTunes_Control_Folder As String Implements IiPhoneCommonPath.iTunes_Control_Folder
        Get
            Return "iTunes_Control\"
        End Get
    End Property
    Public ReadOnly Property iTunes_DB As String Implements IiPhoneCommonPath.iTunes_DB
        Get
            Return "iTunes_Control\iTunes\iTunesMusicDatabase.itdb"
        End Get
    End Property
    Public ReadOnly Property iTunes_CDB As String Implements IiPhoneCommonPath.iTunes_CDB
        Get
            Return "iTunes_Control\iTunes\iTunesMusicDatabase.cdb"
        End Get
    End Property
    Public ReadOnly Property SMS_DB As String Implements IiPhoneCommonPath.SMS_DB
        Get
            Return "Library\SMS\sms.db"
        End Get
    End Property
    Public ReadOnly Property SMS_Folder As String Implements IiPhoneCommonPath.SMS_Folder
        Get
            Return "Library\SMS\"
        End Get
    End Property
    Public ReadOnly Property Ringtones_Plist As String Implements IiPhoneCommonPath.Ringtones_Plist
        Get
            Return "Library\ringtones\ringtones.plist"
        End Get
    End Property
    Public ReadOnly Property Ringtones_Folder As String Implements IiPhoneCommonPath.Ringtones_Folder
        Get
            Return "Library\ringtones\"
        End Get
    End Property
    ''' <summary>
    ''' Differs from Ringtones_Folder only in the case of "Ringtones". CheckPathByVersion keeps
    ''' case, so the two produce different device paths.
    ''' </summary>
    Public ReadOnly Property Ringtones_Library_Folder As String Implements IiPhoneCommonPath.Ringtones_Library_Folder
        Get
            Return "Library\Ringtones\"
        End Get
    End Property
    Public ReadOnly Property Safari_Folder As String Implements IiPhoneCommonPath.Safari_Folder
        Get
            Return "Library\Safari\"
        End Get
    End Property
    Public ReadOnly Property Wallpaper_Folder As String Implements IiPhoneCommonPath.Wallpaper_Folder
        Get
            Return "Library\Wallpaper\"
        End Get
    End Property
    Public ReadOnly Property LockBackground_Folder As String Implements IiPhoneCommonPath.LockBackground_Folder
        Get
            Return "Library\Preferences\"
        End Get
    End Property
    Public ReadOnly Property LockBackground_Path As String Implements IiPhoneCommonPath.LockBackground_Path
        Get
            Return "Library\SpringBoard\"
        End Get
    End Property
    Public ReadOnly Property HomeBackground_Path As String Implements IiPhoneCommonPath.HomeBackground_Path
        Get
            Return "Library\SpringBoard\HomeBackground.png"
        End Get
    End Property
    Public ReadOnly Property Clock_Plist As String Implements IiPhoneCommonPath.Clock_Plist
        Get
            Return "Library\Preferences\com.apple.mobiletimer.plist"
        End Get
    End Property
    Public ReadOnly Property ABPhoneFormats_Plist As String Implements IiPhoneCommonPath.ABPhoneFormats_Plist
        Get
            Return "Library\AddressBook\ABPhoneFormats.plist"
        End Get
    End Property
    ''' <summary>
    ''' Already uses forward slashes, so the separator swap leaves it unchanged. It has no
    ''' recognised prefix and resolves under Media.
    ''' </summary>
    Public ReadOnly Property Appsupport_File As String Implements IiPhoneCommonPath.Appsupport_File
        Get
            Return "_ndshare/_ndsystemdata/appsupport"
        End Get
    End Property
    Public ReadOnly Property IconDisplayOrder_Plist As String Implements IiPhoneCommonPath.IconDisplayOrder_Plist
        Get
            Return "Library\SpringBoard\IconState.plist"
        End Get
    End Property
    ''' <summary>
    ''' Returns the same file as CallHistory_DB. The two properties are independent strings.
    ''' </summary>
    Public ReadOnly Property Calldata_DB As String Implements IiPhoneCommonPath.Calldata_DB
        Get
            Return "Library\CallHistory\call_history.db"
        End Get
    End Property
    Public ReadOnly Property Springboard_Plist As String Implements IiPhoneCommonPath.Springboard_Plist
        Get
            Return "Library\Preferences\com.apple.springboard.plist"
        End Get
    End Property
    Public ReadOnly Property Stocks_Plist As String Implements IiPhoneCommonPath.Stocks_Plist
        Get
            Return "Library\Preferences\com.apple.stocks.plist"
        End Get
    End Property
    Public ReadOnly Property Maps_Plist As String Implements IiPhoneCommonPath.Maps_Plist
        Get
            Return "Library\Preferences\com.apple.Maps.plist"
        End Get
    End Property
    Public ReadOnly Property Maps_DB As String Implements IiPhoneCommonPath.Maps_DB
        Get
            Return "Library\Maps\History.plist"
        End Get
    End Property
    Public ReadOnly Property Voicemail_DB As String Implements IiPhoneCommonPath.Voicemail_DB
        Get
            Return "Library\Voicemail\voicemail.db"
        End Get
    End Property
    Public ReadOnly Property Weather_DB As String Implements IiPhoneCommonPath.Weather_DB
        Get
            Return "Library\Weather\Weather.db"
        End Get
    End Property
    Public ReadOnly Property WebClips_Folder As String Implements IiPhoneCommonPath.WebClips_Folder
        Get
            Return "Library\WebClips\"
        End Get
    End Property
    Public ReadOnly Property WorldClock_Plist As String Implements IiPhoneCommonPath.WorldClock_Plist
        Get
            Return "Library\Preferences\com.apple.worldclock.plist"
        End Get
    End Property
    Public ReadOnly Property YoutubeCache_Folder As String Implements IiPhoneCommonPath.YoutubeCache_Folder
        Get
            Return "Library\Caches\Youtube\"
        End Get
    End Property
    Public ReadOnly Property Wifi_Plist As String Implements IiPhoneCommonPath.Wifi_Plist
        Get
            Return "Library\Preferences\com.apple.wifi.plist"
        End Get
    End Property
    Public ReadOnly Property NetworkPreferences_Plist As String Implements IiPhoneCommonPath.NetworkPreferences_Plist
        Get
            Return "Library\Preferences\SystemConfiguration\preferences.plist"
        End Get
    End Property
    Public ReadOnly Property NetworkIdentification_Plist As String Implements IiPhoneCommonPath.NetworkIdentification_Plist
        Get
            Return "Library\Preferences\SystemConfiguration\NetworkIdentification.plist"
        End Get
    End Property
    Public ReadOnly Property SystemPreferences_Plist As String Implements IiPhoneCommonPath.SystemPreferences_Plist
        Get
            Return "Library\Preferences\com.apple.preferences.network.plist"
        End Get
    End Property
    Public ReadOnly Property VoiceMemos_Folder As String Implements IiPhoneCommonPath.VoiceMemos_Folder
        Get
            Return "Library\VoiceMemos\"
        End Get
    End Property
    Public ReadOnly Property VoiceMemos_DB As String Implements IiPhoneCommonPath.VoiceMemos_DB
        Get
            Return "Library\VoiceMemos\CloudRecords.db"
        End Get
    End Property
    ''' <summary>
    ''' Has no recognised prefix, so at firmware 312 it resolves to
    ''' "/private/var/mobile/Media/Incoming/".
    ''' </summary>
    Public ReadOnly Property IPA_Folder As String Implements IiPhoneCommonPath.IPA_Folder
        Get
            Return "Incoming\"
        End Get
    End Property
    Public ReadOnly Property Daemon_Folder As String Implements IiPhoneCommonPath.Daemon_Folder
        Get
            Return "_ndshare\_nddaemon\"
        End Get
    End Property
    ''' <summary>
    ''' Nested inside Daemon_Folder, as is DaemonSms_Folder below. Both resolve under
    ''' Media/_ndshare/_nddaemon/.
    ''' </summary>
    Public ReadOnly Property DaemonCmd_Folder As String Implements IiPhoneCommonPath.DaemonCmd_Folder
        Get
            Return "_ndshare\_nddaemon\out\"
        End Get
    End Property
    Public ReadOnly Property DaemonSms_Folder As String Implements IiPhoneCommonPath.DaemonSms_Folder
        Get
            Return "_ndshare\_nddaemon\in\"
        End Get
    End Property
    Public ReadOnly Property DaemonInstaller_Folder As String Implements IiPhoneCommonPath.DaemonInstaller_Folder
        Get
            Return "_ndshare\_ndinstaller\"
        End Get
    End Property
    Public ReadOnly Property Firewall_Folder As String Implements IiPhoneCommonPath.Firewall_Folder
        Get
            Return "_ndshare\_ndfirewall\"
        End Get
    End Property
    Public ReadOnly Property Firewall_DB As String Implements IiPhoneCommonPath.Firewall_DB
        Get
            Return "_ndshare\_ndfirewall\firewall.db"
        End Get
    End Property
    Public ReadOnly Property Firewall_Plist As String Implements IiPhoneCommonPath.Firewall_Plist
        Get
            Return "_ndshare\_ndfirewall\firewall.plist"
        End Get
    End Property
    ''' <summary>
    ''' The Books values begin with "Media\", so CheckPathByVersion's first branch keeps them as
    ''' home/Media/iBooks/... without adding a second Media.
    ''' </summary>
    Public ReadOnly Property Books_Folder As String Implements IiPhoneCommonPath.Books_Folder
        Get
            Return "Media\iBooks\"
        End Get
    End Property
    Public ReadOnly Property Books_History As String Implements IiPhoneCommonPath.Books_History
        Get
            Return "Media\iBooks\com.apple.iBooks-default.plist"
        End Get
    End Property
    ''' <summary>
    ''' Returns the same folder as Books_Folder rather than a file.
    ''' </summary>
    Public ReadOnly Property Books_Log As String Implements IiPhoneCommonPath.Books_Log
        Get
            Return "Media\iBooks\"
        End Get
    End Property
    Public ReadOnly Property Books_HistoryDB As String Implements IiPhoneCommonPath.Books_HistoryDB
        Get
            Return "Media\iBooks\BKLibrary-1-091020131601.db"
        End Get
    End Property
    Public ReadOnly Property Rss_Folder As String Implements IiPhoneCommonPath.Rss_Folder
        Get
            Return "Library\Rss\"
        End Get
    End Property
    Public ReadOnly Property SnapImage As String Implements IiPhoneCommonPath.SnapImage
        Get
            Return "Library\Preferences\SnapImage.png"
        End Get
    End Property
    Public ReadOnly Property ndInstaller_List As String Implements IiPhoneCommonPath.ndInstaller_List
        Get
            Return "_ndshare/_ndinstaller/inst_list.xml"
        End Get
    End Property
    ''' <summary>
    ''' Starts with a slash and uses forward slashes. CheckPathByVersion trims the slash, so this
    ''' resolves to home/Media/_ndshare/_ndsystemdata/inst_list.data.
    ''' </summary>
    Public ReadOnly Property ipa_List As String Implements IiPhoneCommonPath.ipa_List
        Get
            Return "/_ndshare/_ndsystemdata/inst_list.data"
        End Get
    End Property
    ''' <summary>
    ''' Unlike most folder values it has no trailing separator, so a caller must add one before
    ''' appending a name. On its own it resolves to home/Media/_mydisk.
    ''' </summary>
    Public ReadOnly Property ndMyDiskPath As String Implements IiPhoneCommonPath.ndMyDiskPath
        Get
            Return "_mydisk"
        End Get
    End Property
    Public ReadOnly Property PDF_Folder As String Implements IiPhoneCommonPath.PDF_Folder
        Get
            Return "Library\TQReader\docs\"
        End Get
    End Property
    Public ReadOnly Property SummerBoardThemes_Folder As String Implements IiPhoneCommonPath.SummerBoardThemes_Folder
        Get
            Return "Library\SummerBoardThemes\"
        End Get
    End Property
    Public ReadOnly Property SummerBoardSetting_Plist As String Implements IiPhoneCommonPath.SummerBoardSetting_Plist
        Get
            Return "Library\Preferences\com.apple.springboard.plist"
        End Get
    End Property
    Public ReadOnly Property PXL_DB_Folder As String Implements IiPhoneCommonPath.PXL_DB_Folder
        Get
            Return "Library\TQReader\cachebooks\"
        End Get
    End Property
    Public ReadOnly Property PxlPickup_Folder As String Implements IiPhoneCommonPath.PxlPickup_Folder
        Get
            Return "_ndshare\_pxlshare\PxlPickup\"
        End Get
    End Property
    Public ReadOnly Property PXL_App_Plist As String Implements IiPhoneCommonPath.PXL_App_Plist
        Get
            Return "Library\TQReader\cfg\application.ini"
        End Get
    End Property
    Public ReadOnly Property weDict_Folder As String Implements IiPhoneCommonPath.weDict_Folder
        Get
            ' Despite its name this returns a file path, which resolves under Media like the other
            ' _ndshare entries.
            Return "_ndshare\_wedictsync\weDictFav.xml"
        End Get
    End Property
    ''' <summary>
    ''' Starts with "Documents\", so it resolves to home/Documents/Notes/ rather than under Media.
    ''' </summary>
    Public ReadOnly Property VNotes_Folder As String Implements IiPhoneCommonPath.VNotes_Folder
        Get
            Return "Documents\Notes\"
        End Get
    End Property
    Public ReadOnly Property TQReaderLog_Folder As String Implements IiPhoneCommonPath.TQReaderLog_Folder
        Get
            Return "Library\TQReader\log\"
        End Get
    End Property
    Public ReadOnly Property LumaQQ_Folder As String Implements IiPhoneCommonPath.LumaQQ_Folder
        Get
            Return "Library\LumaQQ_3_Files\"
        End Get
    End Property
    Public ReadOnly Property iCosta_Folder As String Implements IiPhoneCommonPath.iCosta_Folder
        Get
            Return "Library\Fetion\"
        End Get
    End Property
    Public ReadOnly Property Installer_Folder As String Implements IiPhoneCommonPath.Installer_Folder
        Get
            Return "_ndshare\_ndinstaller\"
        End Get
    End Property
    Public ReadOnly Property Pxl_SpeakEasy_Folder As String Implements IiPhoneCommonPath.Pxl_SpeakEasy_Folder
        Get
            Return "_ndshare\_pxlshare\SpeakEasyOut\"
        End Get
    End Property
    Public ReadOnly Property Pxl_SpeakEasy_DB As String Implements IiPhoneCommonPath.Pxl_SpeakEasy_DB
        Get
            Return "_ndshare\_pxlshare\Library\Preferences\SpeakEasyProgress.dat"
        End Get
    End Property
End Class
''' <summary>
''' Base for a connected device. Derived classes supply identity, Version and the file operations.
''' They report connection changes and deletes through the protected On methods, which keep
''' IsConnected, DeviceName and CommonPath in step and raise the matching events.
''' </summary>
Public MustInherit Class iPhoneDeviceBase
    Public MustOverride ReadOnly Property DeviceModel As String
    Public MustOverride ReadOnly Property Serial As String
    ''' <summary>
    ''' Nothing until OnConnect runs. OnDisconnect leaves the last name in place.
    ''' </summary>
    Public ReadOnly Property DeviceName As String
        Get
            Return Me.m_iPhoneName
        End Get
    End Property
    ''' <summary>
    ''' Returns a constant that does not depend on the device. VersionNumber, FirewireId and
    ''' PhoneDaemonIsStillRunning below likewise return fixed values.
    ''' </summary>
    Public ReadOnly Property CultureInfo As String

        Get
            Return "CHINESE"
        End Get
    End Property
    ''' <summary>
    ''' Built only in OnConnect, so CommonPath returns Nothing before the first connect. After a
    ''' disconnect it still returns the last helper; each new connect replaces it.
    ''' </summary>
    Private m_CommonPath As iPhoneCommonPath
    Public ReadOnly Property IsConnected As Boolean
        Get
            Return Me.m_IsConnect
        End Get
    End Property
    Public ReadOnly Property VersionNumber As Integer
        Get
            Return 401
        End Get
    End Property
    ''' <summary>
    ''' OnConnect reads this to choose device paths, so a derived class must be able to return it by
    ''' the time it calls OnConnect.
    ''' </summary>
    Public MustOverride ReadOnly Property Version As String
    Public ReadOnly Property CommonPath As IiPhoneCommonPath
        Get
            Return Me.m_CommonPath
        End Get
    End Property
    Private iphoneCurrentLang As String
    Public ReadOnly Property FirewireId As String
        Get
            Return "ID-0000community"
        End Get
    End Property
    ''' <summary>
    ''' Abstract file operations. The base class never calls them itself, so how they read paths is
    ''' up to each derived device.
    ''' </summary>
    Public MustOverride Function Exists(ByVal path As String) As Boolean
    Public MustOverride Function Rename(ByVal remotePath As String, ByVal name As String) As Boolean
    Public MustOverride Function GetFilesEx(ByVal path As String) As String()
    Public MustOverride Function GetDirectoriesEx(ByVal path As String) As String()
    Public MustOverride Function HasDirectories(ByVal path As String, ByVal ParamArray arg As String()) As Boolean
    Public MustOverride Function IsDirectory(ByVal path As String) As Boolean
    Public MustOverride Sub DeleteDirectory(ByVal path As String)
    Public MustOverride Sub DeleteDirectory(ByVal path As String, ByVal recursive As Boolean)
    Public MustOverride Sub DeleteFile(ByVal path As String)
    ''' <summary>
    ''' This and PhoneCurrentLang return Nothing here, so callers receive no language value from the
    ''' base class.
    ''' </summary>
    ReadOnly Property PhoneCurrentLangLproj As String
        Get
            Return Nothing
        End Get
    End Property
    ReadOnly Property PhoneCurrentLang As String
        Get
            Return Nothing
        End Get
    End Property
    ReadOnly Property PhoneDaemonIsStillRunning As Boolean
        Get
            Return True
        End Get
    End Property

    Protected m_PcSuiteFolder As String
    Protected m_TempFolder As String
    ''' <summary>
    ''' Protected, so a derived class can set it directly. Doing so skips the Connect and Disconnect
    ''' events that OnConnect and OnDisconnect raise.
    ''' </summary>
    Protected m_IsConnect As Boolean
    Private m_iPhoneName As String

    ''' <summary>
    ''' Raised synchronously on the thread that calls OnConnect or OnDisconnect. Every handler runs
    ''' before that method returns, and an exception from a handler propagates to the caller.
    ''' </summary>
    Public Event Connect()
    Public Event Disconnect()
    ''' <summary>
    ''' Deleted gets a fresh args object on each raise. Deleting shares one object across all its
    ''' handlers, so any of them can cancel.
    ''' </summary>
    Public Event DirectoryOrFileDeleted As EventHandler(Of iPhoneDirectoryOrFileDeletedEventArgs)
    Public Event DirectoryOrFileDeleting As EventHandler(Of iPhoneDirectoryOrFileDeletingEventArgs)

    ''' <summary>
    ''' Called by a derived device once it is connected: names it, sets its paths for its
    ''' firmware (Version "3.1.2" gives 312) and raises Connect.
    ''' </summary>
    Protected Sub OnConnect(ByVal iPhoneName As String)
        Dim parts() As String = (Version & ".0.0").Split("."c)
        Me.m_iPhoneName = iPhoneName
        Me.m_CommonPath = New iPhoneCommonPath(CInt(Val(parts(0))) * 100 + CInt(Val(parts(1))) * 10 + CInt(Val(parts(2))))
        ' The name and paths are set before the flag and the event, so Connect handlers already
        ' see this device's DeviceName and CommonPath.
        Me.m_IsConnect = True
        RaiseEvent Connect()
    End Sub

    Protected Sub OnDisconnect()
        ' Only the flag changes. DeviceName and CommonPath keep their last values until the next
        ' OnConnect.
        Me.m_IsConnect = False
        RaiseEvent Disconnect()
    End Sub

    ''' <summary>
    ''' Raises DirectoryOrFileDeleting; True when a handler cancelled the delete.
    ''' </summary>
    Protected Function OnDirectoryOrFileDeleting(ByVal path As String, ByVal isDir As Boolean) As Boolean
        ' Starts uncancelled. With no handlers attached, RaiseEvent does nothing and the method
        ' returns False, so the delete proceeds.
        Dim args As New iPhoneDirectoryOrFileDeletingEventArgs(path, isDir, False)
        RaiseEvent DirectoryOrFileDeleting(Me, args)
        ' The getter returns a boxed Boolean because the setter already applied CBool, so this
        ' conversion succeeds. The result is True only if Cancel was left True after the last
        ' handler ran.
        Return CBool(args.Cancel)
    End Function

    ''' <summary>
    ''' Reports the outcome after a delete, passing err through as given, including Nothing. A
    ''' handler that throws propagates its exception back to the code performing the delete.
    ''' </summary>
    Protected Sub OnDirectoryOrFileDeleted(ByVal path As String, ByVal isDir As Boolean, ByVal success As Boolean, ByVal err As Exception)
        RaiseEvent DirectoryOrFileDeleted(Me, New iPhoneDirectoryOrFileDeletedEventArgs(path, isDir, success, err))
    End Sub
End Class
