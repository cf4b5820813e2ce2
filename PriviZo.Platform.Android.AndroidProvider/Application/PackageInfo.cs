/*
 * Wraps a package reported by the phone, exposing its name and whether it lives under the system
 * path.
 */
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    /// <summary>
    /// 手机上已安装的程序
    /// </summary>
    public class PackageInfo
    {
        private const string SYSTEM_PATH = "/system/";
        private RemotePackage package;

        public PackageInfo(RemotePackage package)
        {
            this.package = package;
        }

        public string PackageName
        {
            get { return package.PackageName; }
        }

        /// <summary>
        /// 装在 /system/ 下的是系统程序
        /// </summary>
        public bool IsSystem
        {
            // A null path counts as non-system; "/system/app/x.apk" gives true and
            // "/data/app/x.apk" false. This StartsWith overload compares by the current culture.
            get { return package.Path != null && package.Path.StartsWith(SYSTEM_PATH); }
        }
    }
}
