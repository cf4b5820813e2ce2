/*
 * Immutable pair of a package name and a path, stored as given with no null or format checks.
 */
using System;

namespace PriviZo.Platform.Android.AndroidInterface
{
    public class RemotePackage
    {
        private string mPackageName;
        private string mPath;

        public RemotePackage(String packageName, String path)
        {
            mPackageName = packageName;
            mPath = path;
        }

        public String Path { get { return mPath; } }

        public String PackageName { get { return mPackageName; } }
    }
}
