using System.Collections.Generic;
namespace PriviZo.Platform.Android.AndroidProvider.Application
{
    public class ApplicationService
    {
        const string EXTEND = ".apk";
        const string APPNAME = "APK Installer";
        const string APPTEXT = "APK Installer";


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
            get { return mAppCount; }
        }
        private List<PackageInfo> mAppInfos;
        private List<PackageInfo> mSystemAppInfos;


        private int mAppCount;
    }
}
