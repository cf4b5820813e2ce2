using System.Reflection;

namespace MobileDeviceHelper
{
    /// <summary>The helper's update information.</summary>
    public static class HttpUpdate
    {
        /// <summary>The running program's version ("1.0.0.0").</summary>
        public static string GetCurrentVersion()
        {
            return Assembly.GetExecutingAssembly().GetName().Version.ToString();
        }
    }
}
