/*
 * Log severity levels; a larger value means more severe, with Fatal highest.
 */
using System.Diagnostics;
using System.Windows.Forms;

namespace MobileDeviceHelper
{
    public enum LogLevel
    {
        Fatal = 110000,
        Error = 80000,
        Warn = 60000,
        Info = 40000,
        Debug = 30000
    }
}
