/*
 * Declares enums and structs that describe install and uninstall prompts: which step a check
 * applies to, how confirmation is done, and the button IDs involved. Each struct holds an int hWnd
 * followed by strings and int type fields, and Sequential layout keeps their fields in memory in
 * declaration order.
 */
using System.Runtime.InteropServices;

namespace PriviZo.Platform.WM.WMProvider.Application
{
    public enum ApplicationList
    {
        PandaReader = 1,
    }

    public enum CheckType
    {
        Command = 1,
        Install = 2,
        Cancel = 3,
        Select = 4,
        Close = 5,
    }

    public enum CtrlType
    {
        CtrlType_Visible = 1,//应用程序对话框主要组件之一
        CtrlType_Select = 2, //选择控制组件的GROUP,其为组件的唯一标识符
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct InstallDeleteInfo
    {
        public int hWnd;
        public string strMessage;
        public string strTitle;
        public string strOK;
        public string strCancel;
    }

    public enum InstallMode
    {
        None = 0,//弹出菜单状态
        Auto = 1,//命令模式,自动确认、安装或卸载应用程序
        Manual = 2,//抓取图象模式，人工确认应用程序安装或卸载
        Unknown = 0xff,//未知模式
    }

    /// <summary>
    /// Each message string comes right after its own int type field; iMin, iMax and iValue together
    /// give a progress range and a position within it.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct InstallProgressInfo
    {
        public int hWnd;
        public int iTypeMessage;
        public string strMessage;
        public int iTypeMessage2;
        public string strMessage2;
        public int iTypeMessage3;
        public string strMessage3;
        public int iTypeProgress;
        public int iMin;
        public int iMax;
        public int iValue;
    }

    /// <summary>
    /// The radio, needed-size and available-size texts follow the same int-then-string pairing, but
    /// the last two strings have no type field.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct InstallSelectInfo
    {
        public int hWnd;

        public int iTypeMessage;
        public string strMessage;

        public int iTypeMessage2;
        public string strMessage2;

        public int iTypeRadio1;
        public string strRadio1;

        public int iTypeRadio2;
        public string strRadio2;

        public int iTypeRadio3;
        public string strRadio3;

        public int iTypeRadio4;
        public string strRadio4;

        public int iTypeRadio5;
        public string strRadio5;

        public int iTypeNeedSize;
        public string strNeedSize;

        public int iTypeAvaiSize;
        public string strAvaiSize;

        public string strInstall;
        public string strCancel;
    }

    public enum buttonID
    {
        IDOK = 1,
        IDYES = 6,
        IDNO = 7,
        IDINSTALL = 0x3D0A,
        IDINSTALLCANCEL = 0x3D0B,
    }

    /// <summary>
    /// These two values match CheckType.Command (1) and CheckType.Select (4).
    /// </summary>
    public enum installType
    {
        Command = 1,
        Select = 4,
    }
}
