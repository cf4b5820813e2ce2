namespace PriviZo.Platform.WM.WMInterface
{
    /// <summary>
    /// The values are not consecutive and the declaration order does not follow them, so each
    /// member keeps its explicit number. The numbers are the shell folder codes the phone resolves.
    /// </summary>
    public enum SystemFolders
    {
        Document = 0,
        Personal = 5,
        Programs = 2,
        Favorites = 6,
        StartUp = 7,
        Recent = 8,
        Desktop = 16,
        Fonts = 20,
        Windows = 36,
        MyPictures = 39,
    }

    /// <summary>
    /// These match the Win32 predefined registry handles, such as HKEY_LOCAL_MACHINE = 0x80000002.
    /// The uint base keeps the high bit without a negative value.
    /// </summary>
    public enum RootKeys : uint
    {
        ClassesRoot = 0x80000000,
        CurrentUser = 0x80000001,
        LocalMachine = 0x80000002,
        Users = 0x80000003,
    }

    /// <summary>
    /// The desktop tool and the agent must agree on these numbers. Changing or reusing a value
    /// sends a different request, so add new ones after 60 and never renumber.
    /// </summary>
    public enum Function
    {
        AgentTest = 0,
        GetAgentVersion = 1,

        //Window
        QueryWindows = 2,

        //Process
        QueryProcess = 3,
        ProcessWork = 4,

        //FileSystem
        FindAllFiles = 5,
        FileWork = 6,
        ShellFile = 7,
        FileNotify = 8,
        FileOperation = 9,

        //Register
        FindAllRegs = 10,
        RegistryWork = 11,

        //Theme
        GetWallPaper = 12,
        SetWallPaper = 13,
        SetTheme = 14,

        //Screen
        Screenshot = 15,
        ScreenNotify = 16,
        ScreenWork = 17,

        //SMS
        FindAllSMS = 18,
        SMSWork = 19,

        //PIM
        FindAllContact = 20,
        ContactWork = 21,
        FindAllContactSIM = 22,
        ContactSIMWork = 23,
        FindCallLog = 24,
        CallLogWork = 25,
        GetPhotoThumbnail = 26,

        GetInformation = 27,
        GetDefaultFolder = 28,

        //Media
        FindReaderHistory = 29,
        ReaderWork = 30,

        //Install
        FindAllInstall = 31,
        InstallApp = 32,
        UnInstallApp = 33,
        CheckInstall = 34,

        //Call
        CallWork = 35,

        GetCurrentTheme = 36,
        GetAllTheme = 37,

        //Reboot
        Reboot = 38,
        PowerOFF = 39,

        //Magazine
        AddMagazine = 40,

        //BackLight
        GetBacklightState = 41,
        SetBacklightState = 42,

        //Message
        StartMessageIntercept = 43,
        StopMessageIntercept = 44,

        //91Show
        Read91ShowMain = 45,
        Read91ShowComment = 46,
        Read91ShowMoodHistory = 47,
        Write91ShowMain = 48,
        Write91ShowComment = 49,
        Write91ShowMoodHistory = 50,
        Write91ShowRule = 51,

        GetFontSetting = 52,
        SetFontSetting = 53,

        AddAutomateBooKMark = 54,
        EnumSystemFont = 55,

        //Appointment
        AddAppointment = 56,
        EditAppointment = 57,
        DeleteAppointments = 58,
        GetAllCalendar = 59,
        GetAppointmentByDay = 60,
    }
}
