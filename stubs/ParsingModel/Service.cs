// Stand-in for the maker's app-service library ParsingModel (not served by any registry): only the members the suite calls.
// The phone's applications are held in memory; the host fills them and sets the install delegate.
using System;
using System.Collections.Generic;
using System.IO;
using ParsingModel.ProtocolManage;

namespace ParsingModel.Provider.Service
{
    public class ApplicationItem
    {
        public int Id { get; set; }
        public string Name { get; set; }
        public string Version { get; set; }
        /// <summary>The newer version the store offers; null when there is none.</summary>
        public string UpdateVersion { get; set; }
        public string Filename { get; set; }
        public string Filepath { get; set; }
        public long Size { get; set; }
        public DateTime DownloadTime { get; set; }
        /// <summary>Checked in a list to be uninstalled.</summary>
        public bool IsChecked { get; set; }
    }

    public class AppUpdateInfo
    {
        public AppUpdateInfo(List<ApplicationItem> items)
        {
            Items = items;
        }

        public List<ApplicationItem> Items { get; private set; }
    }

    /// <summary>The phone's applications, shared by every instance.</summary>
    public class ApplicationService
    {
        public static readonly List<ApplicationItem> Applications = new List<ApplicationItem>();

        public List<ApplicationItem> GetApplications()
        {
            lock (Applications) return new List<ApplicationItem>(Applications);
        }

        public ApplicationItem GetApplicationById(int id)
        {
            lock (Applications) return Applications.Find(a => a.Id == id);
        }

        /// <summary>The store's application id, downloaded as fileName, joins the list in place of any
        /// older one with that ID; null (not installed) without a file name.</summary>
        public ApplicationItem SoftWare_Install(int id, string filePath, string fileName)
        {
            if (string.IsNullOrEmpty(fileName)) return null;
            ApplicationItem item = new ApplicationItem { Id = id, Name = Path.GetFileNameWithoutExtension(fileName), Filename = fileName, Filepath = filePath };
            lock (Applications)
            {
                Applications.RemoveAll(a => a.Id == id);
                Applications.Add(item);
            }
            return item;
        }

        public void UnInstall(ApplicationItem item)
        {
            lock (Applications) Applications.Remove(item);
        }

        /// <summary>The applications checked to be uninstalled.</summary>
        public int UnInstallApplicationCount
        {
            get { lock (Applications) return Applications.FindAll(a => a.IsChecked).Count; }
        }

        /// <summary>The applications the store has a newer version of, or all of them.</summary>
        public AppUpdateInfo CheckUpdate(bool onlyUpdates)
        {
            lock (Applications)
                return new AppUpdateInfo(Applications.FindAll(a => !onlyUpdates || (a.UpdateVersion != null && a.UpdateVersion != a.Version)));
        }
    }

    public static class ApplicationServiceController
    {
        /// <summary>The package at path becomes a phone application under the next free ID. One that
        /// already holds the package is kept, or replaced (keeping its ID) when overwrite.</summary>
        public static ApplicationItem AddApplication(string path, bool overwrite)
        {
            List<ApplicationItem> apps = ApplicationService.Applications;
            lock (apps)
            {
                ApplicationItem old = apps.Find(a => a.Filepath == path);
                if (old != null && !overwrite) return old;
                int id = 1;
                foreach (ApplicationItem app in apps) id = Math.Max(id, app.Id + 1);
                ApplicationItem item = new ApplicationItem { Id = old != null ? old.Id : id, Name = Path.GetFileNameWithoutExtension(path), Filename = Path.GetFileName(path), Filepath = path };
                apps.Remove(old);
                apps.Add(item);
                return item;
            }
        }

        /// <summary>The application's update is installed: it has the version the store offered.</summary>
        public static void UpdateApplication(int id)
        {
            ApplicationItem item = new ApplicationService().GetApplicationById(id);
            if (item != null && item.UpdateVersion != null)
            {
                item.Version = item.UpdateVersion;
                item.UpdateVersion = null;
            }
        }
    }

    /// <summary>The library's shared services.</summary>
    public static class ResourceService
    {
        public static readonly ResourceServices ResourceServices = new ResourceServices();
        public static object AppSevices = new ApplicationService();
    }

    /// <summary>The channel of XML commands between the screens and the back end (phone, store).</summary>
    public class ResourceServices
    {
        /// <summary>Installs an application from its package file on the phone; set by the host.</summary>
        public static Action<ApplicationItem, string> InstallApp;

        /// <summary>A command or reply a screen sent.</summary>
        public event Action<NdXmlElement> CommandSent;

        public void SendCommand(NdXmlElement element)
        {
            Action<NdXmlElement> handler = CommandSent;
            if (handler != null) handler(element);
        }
    }
}
