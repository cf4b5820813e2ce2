/*
 * Splits the packages the provider lists into user programs and system programs. The constructor
 * starts both lists empty, so AppInfos and SystemAppInfos return empty lists and SystemAppCount is
 * 0 until Refresh runs. Each Refresh swaps in new lists instead of changing the old ones.
 */
using System.Collections.Generic;
namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    public class ApplicationService
    {
        const string EXTEND = ".apk";
        const string APPNAME = "APK Installer";
        const string APPTEXT = "APK Installer";

        private ApplicationProvider m_provider;

        public ApplicationService(ApplicationProvider provider)
        {
            m_provider = provider;
            mAppInfos = new List<PackageInfo>();
            mSystemAppInfos = new List<PackageInfo>();
        }

        /// <summary>
        /// 重新读取手机上的程序，分为用户程序和系统程序
        /// </summary>
        public void Refresh()
        {
            List<PackageInfo> all = m_provider.ListPackages();
            // FindAll builds a new list, so a list returned earlier by AppInfos keeps its old
            // contents.
            mAppInfos = all.FindAll(p => !p.IsSystem);
            mSystemAppInfos = all.FindAll(p => p.IsSystem);
            // Cached count that equals SystemAppInfos.Count right after Refresh; 40 packages with
            // 12 system ones give 12.
            mSystemAppCount = mSystemAppInfos.Count;
        }


        public List<PackageInfo> AppInfos
        {
            get
            {
                return mAppInfos;
            }
        }


        public List<PackageInfo> SystemAppInfos
        {
            get
            {
                return mSystemAppInfos;
            }
        }

        public int SystemAppCount
        {
            get { return mSystemAppCount; }
        }
        private List<PackageInfo> mAppInfos;
        private List<PackageInfo> mSystemAppInfos;


        private int mSystemAppCount;
    }
}
