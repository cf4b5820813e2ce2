Imports System.IO
''' <summary>
''' A ReadOnly field here can be set only by its own initializer or by the module's Shared
''' constructor, which runs once, on first use of any member. TempFolder is the only field with
''' an initializer. Path.GetTempPath() ends with a backslash, so a temp path of C:\Temp\ gives
''' C:\Temp\WebPort\, and file names can be appended directly.
''' </summary>
Public Module Folder

    ''' <summary>
    ''' 应用程序目录
    ''' </summary>
    Public ReadOnly AppFolder As String

#Region "业务相关"
    ''' <summary>
    ''' 临时目录
    ''' </summary>
    Public ReadOnly TempFolder As String = String.Concat(Path.GetTempPath(), "WebPort\")

    ''' <summary>
    ''' 收藏目录
    ''' </summary>
    Public ReadOnly FavoritesFolder As String

#End Region

#Region "各种Folder"
    ''' <summary>
    ''' 更新目录
    ''' </summary>
    Public ReadOnly UpdateFolder As String

    ''' <summary>
    ''' 语言配置目录
    ''' </summary>
    Public ReadOnly LanguageFolder As String

    ''' <summary>
    ''' iPhone目录
    ''' </summary>
    Public ReadOnly iPhoneMobileFolder As String

    ''' <summary>
    ''' iPhone平台目录
    ''' </summary>
    Public ReadOnly iPhonePlatformFolder As String

    ''' <summary>
    ''' iPhone平台相关目录
    ''' </summary>
    Public ReadOnly iPhoneImeiFolder As String

    Public ReadOnly iPhoneDownloadPkg As String

    ''' <summary>
    ''' iPhone数据目录
    ''' </summary>
    Public ReadOnly iPhoneDataFolder As String

    ''' <summary>
    ''' iPhone备份目录
    ''' </summary>
    Public ReadOnly iPhoneBackupFolder As String

    ''' <summary>
    ''' iPhone截屏目录
    ''' </summary>
    Public ReadOnly iPhoneScreenSnapFolder As String

    ''' <summary>
    ''' iPhone图标目录
    ''' </summary>
    Public ReadOnly iPhoneIconsFolder As String


    ''' <summary>
    ''' Windows Mobile目录
    ''' </summary>
    Public ReadOnly WMMobileFolder As String

    ''' <summary>
    ''' WM平台目录
    ''' </summary>
    Public ReadOnly WMPlatformFolder As String

    ''' <summary>
    ''' WM平台相关目录
    ''' </summary>
    Public ReadOnly WMImeiFolder As String

    Public ReadOnly WMDownloadPkg As String

    ''' <summary>
    ''' WM数据目录
    ''' </summary>
    Public ReadOnly WMDataFolder As String

    ''' <summary>
    ''' WM备份目录
    ''' </summary>
    Public ReadOnly WMBackupFolder As String

    ''' <summary>
    ''' WM截屏目录
    ''' </summary>
    Public ReadOnly WMScreenSnapFolder As String

    ''' <summary>
    ''' Android手机目录
    ''' </summary>
    Public ReadOnly AndroidMobileFolder As String

    ''' <summary>
    ''' Android平台目录
    ''' </summary>
    Public ReadOnly AndroidPlatformFolder As String

    ''' <summary>
    ''' Android平台相关目录
    ''' </summary>
    Public ReadOnly AndroidImeiFolder As String

    Public ReadOnly AndroidDownloadPkg As String

    ''' <summary>
    ''' Android数据目录
    ''' </summary>
    Public ReadOnly AndroidDataFolder As String

    ''' <summary>
    ''' Android备份目录
    ''' </summary>
    Public ReadOnly AndroidBackupFolder As String

    ''' <summary>
    ''' Android截屏目录
    ''' </summary>
    Public ReadOnly AndroidScreenSnapFolder As String

    ''' <summary>
    ''' S60手机目录
    ''' </summary>
    Public ReadOnly S60MobileFolder As String

    ''' <summary>
    ''' S60平台目录
    ''' </summary>
    Public ReadOnly S60PlatformFolder As String

    ''' <summary>
    ''' S60平台相关目录
    ''' </summary>
    Public ReadOnly S60ImeiFolder As String

    Public ReadOnly S60DownloadPkg As String

    ''' <summary>
    ''' S60数据目录
    ''' </summary>
    Public ReadOnly S60DataFolder As String

    ''' <summary>
    ''' S60备份目录
    ''' </summary>
    Public ReadOnly S60BackupFolder As String

    ''' <summary>
    ''' S60截屏目录
    ''' </summary>
    Public ReadOnly S60ScreenSnapFolder As String

#End Region

#Region "App相关"

    ''' <summary>
    ''' UNKNOW is 0, so an unset Platform variable reads as UNKNOW. Values are implicit, running
    ''' 0 to 3, so inserting a member shifts every member after it.
    ''' </summary>
    Public Enum Platform
        UNKNOW
        iPhone
        WindowsMobile
        Android
    End Enum

    Public ReadOnly UpdaterApp As String
    Public ReadOnly MobileDeviceHelper As String
#End Region

    Public ReadOnly NewUpdaterApp As String

    '载入错误
    Public ReadOnly NetworkErrorHtml As String

    'ini
    Public ReadOnly ConfigIniFile As String

    ''' <summary>
    ''' Sets every path under the program's folder, each folder ending in "\" like TempFolder;
    ''' each phone platform keeps its data in its own folder there.
    ''' </summary>
    Sub New()
        AppFolder = AppDomain.CurrentDomain.BaseDirectory
        FavoritesFolder = AppFolder & "Favorites\"
        UpdateFolder = AppFolder & "Update\"
        LanguageFolder = AppFolder & "Language\"
        iPhoneMobileFolder = AppFolder & "iPhone\"
        iPhonePlatformFolder = iPhoneMobileFolder & "Platform\"
        iPhoneImeiFolder = iPhoneMobileFolder & "Imei\"
        iPhoneDownloadPkg = iPhoneMobileFolder & "DownloadPkg\"
        iPhoneDataFolder = iPhoneMobileFolder & "Data\"
        iPhoneBackupFolder = iPhoneMobileFolder & "Backup\"
        iPhoneScreenSnapFolder = iPhoneMobileFolder & "ScreenSnap\"
        iPhoneIconsFolder = iPhoneMobileFolder & "Icons\"
        WMMobileFolder = AppFolder & "WindowsMobile\"
        WMPlatformFolder = WMMobileFolder & "Platform\"
        WMImeiFolder = WMMobileFolder & "Imei\"
        WMDownloadPkg = WMMobileFolder & "DownloadPkg\"
        WMDataFolder = WMMobileFolder & "Data\"
        WMBackupFolder = WMMobileFolder & "Backup\"
        WMScreenSnapFolder = WMMobileFolder & "ScreenSnap\"
        AndroidMobileFolder = AppFolder & "Android\"
        AndroidPlatformFolder = AndroidMobileFolder & "Platform\"
        AndroidImeiFolder = AndroidMobileFolder & "Imei\"
        AndroidDownloadPkg = AndroidMobileFolder & "DownloadPkg\"
        AndroidDataFolder = AndroidMobileFolder & "Data\"
        AndroidBackupFolder = AndroidMobileFolder & "Backup\"
        AndroidScreenSnapFolder = AndroidMobileFolder & "ScreenSnap\"
        S60MobileFolder = AppFolder & "S60\"
        S60PlatformFolder = S60MobileFolder & "Platform\"
        S60ImeiFolder = S60MobileFolder & "Imei\"
        S60DownloadPkg = S60MobileFolder & "DownloadPkg\"
        S60DataFolder = S60MobileFolder & "Data\"
        S60BackupFolder = S60MobileFolder & "Backup\"
        S60ScreenSnapFolder = S60MobileFolder & "ScreenSnap\"
        UpdaterApp = AppFolder & "Updater.exe"
        MobileDeviceHelper = AppFolder & "MobileDeviceHelper.exe"
        NewUpdaterApp = UpdateFolder & "Updater.exe"
        NetworkErrorHtml = AppFolder & "NetworkError.htm"
        ConfigIniFile = AppFolder & "Config.ini"
    End Sub
End Module
