using System;
using System.IO;

namespace MobileDeviceHelper
{
    /// <summary>
    /// The helper's log: one line an entry, "time [level] text", appended to Log/MobileDeviceHelper.log
    /// beside the program.
    /// </summary>
    public static class LogHelper
    {
        private static readonly object mLock = new object();

        public static string LogFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log", "MobileDeviceHelper.log");

        public static void WriteLog(Exception ex)
        {
            lock (mLock)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(LogFile));
                File.AppendAllText(LogFile, string.Format("{0:yyyy-MM-dd HH:mm:ss} [{1}] {2}{3}", DateTime.Now, LogLevel.Error, ex, Environment.NewLine));
            }
        }
    }
}
