/*
 * Tests whether a key exists under HKEY_LOCAL_MACHINE by trying to open it.
 */
using Microsoft.Win32;

namespace PriviZo.Core.CoreFoundation
{
    public static class RegistryHelper
    {
        /// <summary>
        /// Whether HKEY_LOCAL_MACHINE holds the key keyPath\subKey.
        /// </summary>
        public static bool IsRegeditExit(string keyPath, string subKey)
        {
            // A missing key opens as null, and using skips disposal for null while closing a key
            // that was found.
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(keyPath + "\\" + subKey))
                return key != null;
        }
    }
}
