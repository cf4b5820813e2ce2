/*
 * One queue entry, holding a local apk path and a package name that the install, update, and
 * uninstall queues read and whose Progress and FailType they fill in.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    /// <summary>
    /// 队列中的一个 apk：本地文件或手机上的包，以及它的结果
    /// </summary>
    public class APKInfo
    {
        private string path;
        private string packageName;
        /// <summary>
        /// The entry starts as Installing (0) until a queue writes the provider's result.
        /// Uninstalling never writes Progress, so it stays Installing.
        /// </summary>
        private InstallProgressEnum progress = InstallProgressEnum.Installing;
        /// <summary>
        /// Defaults to equal, so an entry a cancelled run never reached still reads as succeeded.
        /// </summary>
        private InstallFailType failType = InstallFailType.equal;

        /// <summary>
        /// The install and update queues use only path, and the uninstall queue uses only
        /// packageName.
        /// </summary>
        public APKInfo(string path, string packageName)
        {
            this.path = path;
            this.packageName = packageName;
        }

        /// <summary>
        /// 本地 apk 文件
        /// </summary>
        public string Path
        {
            get { return path; }
        }

        public string PackageName
        {
            get { return packageName; }
        }

        public InstallProgressEnum Progress
        {
            get { return progress; }
            set { progress = value; }
        }

        public InstallFailType FailType
        {
            get { return failType; }
            set { failType = value; }
        }
    }
}
