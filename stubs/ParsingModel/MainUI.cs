// Stand-in for the maker's app-store library ParsingModel (not served by any registry): only the members the suite calls.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Threading;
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
        private readonly Dictionary<string, Action> DownLoadingApps = new Dictionary<string, Action>();

        /// <summary>Downloads url into the application's Filepath + Filename on its own thread; it is listed
        /// until it ends. A failed or cancelled download leaves no file.</summary>
        public void DownLoadApp(ApplicationItem item, string url)
        {
            string id = item.Id.ToString(), file = item.Filepath + item.Filename;
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
            Thread thread = new Thread(() =>
            {
                try
                {
                    using (WebResponse response = request.GetResponse())
                    using (Stream input = response.GetResponseStream())
                    using (FileStream output = File.Create(file))
                        input.CopyTo(output);
                }
                catch (Exception)
                {
                    if (File.Exists(file)) File.Delete(file);
                }
                lock (DownLoadingApps) DownLoadingApps.Remove(id);
            }) { IsBackground = true };
            lock (DownLoadingApps) DownLoadingApps[id] = () => { request.Abort(); thread.Join(); };
            thread.Start();
        }

        /// <summary>Stops the download of the application with this ID and removes its part file; false when none was downloading.</summary>
        public bool GetCancelApp(string id)
        {
            Action cancel;
            lock (DownLoadingApps)
                if (!DownLoadingApps.TryGetValue(id, out cancel)) return false;
            cancel();
            return true;
        }
    }
}
