// Stand-in for an Android phone running the suite's daemon APK: its content tables (settings, sms,
// bookmarks, ...) held in memory and reached through channels, and its installed packages.
// An .apk here is a text file of key=value lines: package, versionName, versionCode.
using System;
using System.Collections.Generic;
using System.IO;
using PriviZo.Platform.Android.AndroidInterface;

namespace AndroidPhone
{
    public class Phone : IAndroidChannelManager, IAPKInterface
    {
        private readonly Dictionary<string, List<Dictionary<string, object>>> tables =
            new Dictionary<string, List<Dictionary<string, object>>>();
        private readonly List<RemotePackage> packages = new List<RemotePackage>();
        private bool disposed;

        /// <summary>The rows of a table, created empty when it is missing.</summary>
        public List<Dictionary<string, object>> Table(string name)
        {
            List<Dictionary<string, object>> rows;
            if (!tables.TryGetValue(name, out rows))
                tables[name] = rows = new List<Dictionary<string, object>>();
            return rows;
        }

        /// <summary>Adds a row given as column, value, column, value...</summary>
        public void AddRow(string table, params object[] columnsAndValues)
        {
            var row = new Dictionary<string, object>();
            for (int i = 0; i + 1 < columnsAndValues.Length; i += 2)
                row[(string)columnsAndValues[i]] = columnsAndValues[i + 1];
            Table(table).Add(row);
        }

        internal List<Dictionary<string, object>> ExistingTable(string name)
        {
            List<Dictionary<string, object>> rows;
            return tables.TryGetValue(name, out rows) ? rows : null;
        }

        public List<RemotePackage> Packages { get { return packages; } }

        public bool IsDisposed { get { return disposed; } }

        public IAndroidChannel CreateChannel(BusinessType business)
        {
            return CreateChannel((int)business);
        }

        public IAndroidChannel CreateChannel(int business)
        {
            if (disposed) throw new ObjectDisposedException(GetType().Name);
            return new PhoneChannel(this);
        }

        public InstallResultEnum InstallApp(string package)
        {
            return InstallApp(package, false, false);
        }

        /// <summary>Installs under /data/app; an installed package is only replaced when its data is kept.</summary>
        public InstallResultEnum InstallApp(string package, bool isLockApp, bool isKeepData)
        {
            if (!File.Exists(package)) return InstallResultEnum.LoaclAPKFileNoExist;
            IPackageInfo info = AnalyzePackage(package);
            if (info == null) return InstallResultEnum.NoCertificates;
            RemotePackage old = packages.Find(p => p.PackageName == info.PackageName);
            if (old != null)
            {
                if (!isKeepData) return InstallResultEnum.Already_Exists;
                packages.Remove(old);
            }
            packages.Add(new RemotePackage(info.PackageName, "/data/app/" + info.PackageName + ".apk"));
            return InstallResultEnum.InstallSucess;
        }

        public bool UninstallApp(string packageName)
        {
            return packages.RemoveAll(p => p.PackageName == packageName) > 0;
        }

        public bool UninstallApp(string packageName, bool isKeepData)
        {
            return UninstallApp(packageName);
        }

        /// <summary>Reads the key=value lines of the file; null when it names no package.</summary>
        public IPackageInfo AnalyzePackage(string package)
        {
            var values = new Dictionary<string, string>();
            foreach (string line in File.ReadAllLines(package))
            {
                int eq = line.IndexOf('=');
                if (eq > 0) values[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
            }
            if (!values.ContainsKey("package")) return null;
            string version, code;
            values.TryGetValue("versionName", out version);
            values.TryGetValue("versionCode", out code);
            return new PackageFile(values["package"], version ?? string.Empty, code ?? string.Empty);
        }

        public List<RemotePackage> ListPackages()
        {
            return new List<RemotePackage>(packages);
        }

        public void Dispose()
        {
            disposed = true;
        }

        private class PackageFile : IPackageInfo
        {
            public PackageFile(string name, string version, string code)
            {
                PackageName = name;
                Version = version;
                VersionCode = code;
            }

            public string PackageName { get; private set; }
            public string Version { get; private set; }
            public string VersionCode { get; private set; }
        }
    }
}
