/*
 * Holds the names that both ends of the .NET Remoting IPC channel must share: the port, the object
 * URLs, the mutex names and the executable names. It also imports the Kernel32 calls for opening
 * and closing a named mutex.
 */
using System;
using System.Runtime.InteropServices;

namespace PriviZo.Core.RemotingIpc
{
    /// <summary>
    /// IPC通信服务端
    /// </summary>
    public static class IPCCommon
    {
        public const string PcSuiteServerPortName = "PcSuiteServer";
        public const string ServerUrl = "ipc://PcSuiteServer/MobileDeviceServer";
        public const string DownLoadServerUrl = "ipc://PcSuiteServer/DownLoadServer";
        public const string ServerName = "MobileDeviceServer";
        public const string DownLoadServerName = "DownLoadServer";
        public const string ServerMutexName = "MobileDeviceServerMutex";
        public const string CloseDeviceServerMutexName = "UpdateCloseMobileDeviceServerMutex";    //此互斥信号量用户安装包与检测器
        public const string PcSuiteExeName = "PC Suite 3.0.exe";
        public const string MobileDeviceHelperName = "MobileDeviceHelper.exe";

        /// <summary>
        /// OpenMutex opens an existing named mutex without creating it and returns IntPtr.Zero if
        /// it fails, so it shows whether that name exists; each nonzero handle needs CloseHandle.
        /// </summary>
        [DllImport("Kernel32.dll", CharSet = CharSet.Auto)]
        public static extern IntPtr OpenMutex(UInt32 dwDesiredAccess, Int32 bInheritHandle, string lpName);

        [DllImport("Kernel32.dll", CharSet = CharSet.Auto)]
        public static extern bool CloseHandle(IntPtr handle);
    }
}
