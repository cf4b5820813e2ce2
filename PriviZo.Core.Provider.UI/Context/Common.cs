using System;
using System.IO;
using System.Net.NetworkInformation;

namespace PriviZo.Core.Provider.Context
{
    /// <summary>
    /// The app store's folders, the network check and the file helpers of the screens.
    /// </summary>
    public static class Common
    {
        private static readonly string StoreRoot = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "PriviZo", "AppStore");

        /// <summary>下载目录: the store's downloads; ends with a separator.</summary>
        public static string AppStoreDownLoadFilePath { get; } = Path.Combine(StoreRoot, "DownLoad") + Path.DirectorySeparatorChar;

        /// <summary>安装目录: the files of the installed applications; ends with a separator.</summary>
        public static string AppStoreFilePath { get; } = Path.Combine(StoreRoot, "Install") + Path.DirectorySeparatorChar;

        public static bool NetWorkIsAvailable()
        {
            return NetworkInterface.GetIsNetworkAvailable();
        }

        /// <summary>Deletes the file; a missing one is no error.</summary>
        public static void DeleteFile(string fileName)
        {
            if (File.Exists(fileName))
                File.Delete(fileName);
        }

        /// <summary>Renames the file to newName plus its own extension, replacing a file of that name:
        /// ("C:\dl\online\game1.png", "C:\dl\online\game") gives "C:\dl\online\game.png".</summary>
        public static void FileRename(string fileName, string newName)
        {
            string target = newName + Path.GetExtension(fileName);
            DeleteFile(target);
            File.Move(fileName, target);
        }
    }
}
