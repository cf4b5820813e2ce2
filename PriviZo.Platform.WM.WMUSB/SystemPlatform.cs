using System;

namespace PriviZo.Core.CoreFoundation
{
    /// <summary>
    /// The Windows version and processor width the program runs on.
    /// </summary>
    public static class SystemPlatform
    {
        public enum Platform
        {
            X86,
            X64,
        }

        public static bool IsWindowsVistaOrNewer
        {
            get { return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major >= 6; }
        }

        public static Platform GetPlatform()
        {
            return Environment.Is64BitOperatingSystem ? Platform.X64 : Platform.X86;
        }
    }
}
