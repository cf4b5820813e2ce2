// Stand-in for the maker's app-store library ParsingModel (not served by any registry): only the members the suite calls.
using System;
using System.Collections.Generic;
using ParsingModel.Provider.Service;

namespace ParsingModel.MainUI
{
    /// <summary>What is asked for an application.</summary>
    public enum ApplicationOperateKind
    {
        Run,
        ReDownload
    }

    /// <summary>The application an event is about.</summary>
    public class ApplicationEventArgs : EventArgs
    {
        public ApplicationEventArgs(ApplicationItem item)
        {
            Item = item;
        }

        public ApplicationItem Item { get; private set; }
    }

    /// <summary>The store and the phone (model, system) the store shows applications for.</summary>
    public class ApplicationOperateParam
    {
        public string StoreID { get; set; }
        public string ModelName { get; set; }
        public string System { get; set; }
    }

    /// <summary>The store's web applications that are being downloaded.</summary>
    public class WebAppCategory
    {
        private readonly List<ApplicationItem> DownLoadingApps = new List<ApplicationItem>();

        /// <summary>The store starts downloading the application; it is downloading until cancelled.</summary>
        public void DownLoadApp(ApplicationItem item)
        {
            lock (DownLoadingApps) DownLoadingApps.Add(item);
        }

        /// <summary>Cancels the download of the application with this ID; false when none was downloading.</summary>
        public bool GetCancelApp(string id)
        {
            lock (DownLoadingApps)
                return DownLoadingApps.RemoveAll(a => a.Id.ToString() == id) > 0;
        }
    }
}
