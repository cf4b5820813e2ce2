/*
 * Describes the Windows sync driver needed for Windows Mobile devices over USB, picking ActiveSync
 * on systems older than Vista and DeviceCenter on Vista or newer, with the installer URL and file
 * name also split by x86 versus other platforms. Check looks for the sync manager in the registry,
 * and Install(localFilePath) runs a downloaded installer silently, waits for it and raises
 * InstallComplate. The OS-dependent FileName is the link between the two halves, since Install
 * chooses its silent switch by it.
 */
using System;
using System.IO;
using System.Diagnostics;
using PriviZo.Core.Device;
using PriviZo.Core.CoreFoundation;

namespace PriviZo.Platform.WM.WMUSB
{
    /// <summary>
    /// ActiveSync驱动
    /// </summary>
    public class ActiveSyncComponent : IPlatformComponent
    {
        #region [@ Private Const Variables @]

        /// <summary>
        /// Registry key under which installed programs register their executable path; Check looks
        /// for ACTIVESYNC_KEY beneath it.
        /// </summary>
        private const string SOFT_KEY = @"Software\Microsoft\Windows\CurrentVersion\App Paths";
        private const string ACTIVESYNC_KEY = "CEAPPMGR.exe";

        /// <summary>
        /// These three names are consts so that Install can switch on them as case labels.
        /// </summary>
        private const string ACTIVESYNCFILENAME = "ActiveSync.msi";
        private const string DRIVERCENTERFILENAME32 = "DriverCenter(32bit).exe";
        private const string DRIVERCENTERFILENAME64 = "DriverCenter(64bit).exe";
        #endregion

        #region [@ IPlatformComponent Members @]

        /// <summary>
        /// Every getter in this region writes its chosen text to the console on each read, as a
        /// trace of which branch ran.
        /// </summary>
        public string Name
        {
            get
            {
                if (!SystemPlatform.IsWindowsVistaOrNewer)
                {
                    Console.WriteLine("ActiveSync");
                    return "ActiveSync";
                }
                else
                {
                    Console.WriteLine("DeviceCenter");
                    return "DeviceCenter";
                }
            }
        }

        public string NameKey
        {
            get
            {
                if (!SystemPlatform.IsWindowsVistaOrNewer)
                {
                    Console.WriteLine("ActiveSync");
                    return "ActiveSync";
                }
                else
                {
                    Console.WriteLine("DeviceCenter");
                    return "DeviceCenter";
                }
            }
        }

        /// <summary>
        /// Unlike DescriptionKey, the returned text has a space between the product name and
        /// "Description".
        /// </summary>
        public string Description
        {
            get
            {
                if (!SystemPlatform.IsWindowsVistaOrNewer)
                {
                    Console.WriteLine("ActiveSyncDescription");
                    return "ActiveSync Description";
                }
                else
                {
                    Console.WriteLine("DeviceCenterDescription");
                    return "DeviceCenter Description";
                }
            }
        }

        public string DescriptionKey
        {
            get
            {
                if (!SystemPlatform.IsWindowsVistaOrNewer)
                {
                    Console.WriteLine("ActiveSyncDescription");
                    return "ActiveSyncDescription";
                }
                else
                {
                    Console.WriteLine("DeviceCenterDescription");
                    return "DeviceCenterDescription";
                }
            }
        }

        /// <summary>
        /// Both exception properties return an empty string for every OS.
        /// </summary>
        public string InstallException
        {
            get
            {
                return string.Empty;
            }            
        }

        public string InstallExceptionKey
        {
            get
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Always true, so callers are told a download is needed before Install(localFilePath).
        /// </summary>
        public bool IsNeedDown
        {
            get
            {
                return true;
            }
        }

        public string Url
        {
            get
            {
                string url = string.Empty;
                // Pre-Vista systems get one URL; on Vista or newer the b query value is 0 for x86
                // and 1 otherwise.
                if (!SystemPlatform.IsWindowsVistaOrNewer)
                {
                    url = "http://downloads.example/Launch/Download.aspx?os=0&b=0&lan=2&sn=1";
                }
                else
                {
                    if (SystemPlatform.GetPlatform() == SystemPlatform.Platform.X86)
                    {
                        url = "http://downloads.example/Launch/Download.aspx?os=1&b=0&lan=0&sn=2";
                    }
                    else
                    {
                        url = "http://downloads.example/Launch/Download.aspx?os=1&b=1&lan=0&sn=2";
                    }
                }
                return url;
            }
        }

        public string FileName
        {
            get
            {
                string fileName = string.Empty;
                if (!SystemPlatform.IsWindowsVistaOrNewer)
                {
                    fileName = ACTIVESYNCFILENAME;
                }
                else
                {
                    // Any platform other than X86, such as 64-bit, gets the 64-bit DriverCenter
                    // file.
                    if (SystemPlatform.GetPlatform() == SystemPlatform.Platform.X86)
                    {
                        fileName = DRIVERCENTERFILENAME32;
                    }
                    else
                    {
                        fileName = DRIVERCENTERFILENAME64;
                    }
                }
                return fileName;
            }
        }

        public event EventHandler InstallComplate;

        public bool Check()
        {
            // True only when the registry helper finds CEAPPMGR.exe under the App Paths key.
            return RegistryHelper.IsRegeditExit(SOFT_KEY, ACTIVESYNC_KEY);
        }

        public bool Install()
        {
            // This overload installs nothing and always reports failure; Install(localFilePath)
            // does the work.
            return false;
        }

        public bool Install(string localFilePath)
        {
            // A missing file returns false without starting anything or raising InstallComplate.
            if (File.Exists(localFilePath))
            {
                Process p = new Process();
                p.StartInfo.FileName = localFilePath;
                // Shell execution lets an .msi path launch through its file association, since it
                // is not an executable itself.
                p.StartInfo.UseShellExecute = true;
                p.StartInfo.CreateNoWindow = true;
                // The switch uses the OS-selected FileName, not the name of localFilePath, so a
                // Vista x86 system passes /Q even if the path points to ActiveSync.msi.
                switch (FileName)
                {
                    case ACTIVESYNCFILENAME:
                        p.StartInfo.Arguments = @"/quiet";
                        break;
                    case DRIVERCENTERFILENAME32:
                        p.StartInfo.Arguments = @"/Q";
                        break;
                    case DRIVERCENTERFILENAME64:
                        p.StartInfo.Arguments = @"/Q";
                        break;
                }
                // Start blocks the caller until the installer exits; the exit code is not read.
                p.Start();
                while (!p.HasExited)
                {
                    p.WaitForExit();
                }
                p.Dispose();
                // The event fires only after the process has exited and been disposed, and only if
                // a handler is attached.
                if (InstallComplate != null)
                {
                    InstallComplate(this, EventArgs.Empty);
                }
                // True means the installer ran to exit, not that the install succeeded.
                return true;
            }
            else
            {
                return false;
            }
        }

        #endregion
    }
}
