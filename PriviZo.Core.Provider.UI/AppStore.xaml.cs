/*
 * Hosts the application store web page in a WinForms browser and links it to the phone's
 * application service. The page sends commands by navigating to file:/ links: Navigating cancels
 * those, and RunLinkCommand turns each one into an XML element that is handled as a view,
 * download, cancel, install or update. Answers go back by calling the page's script functions
 * through PostToBrowser. _param and m_updated keep the last store and phone data, which is posted
 * again whenever a store page finishes loading. When the network is lost a local error page is
 * shown instead, and when it returns the last loaded store URL is opened again.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using System.Windows.Forms;
using ParsingModel.MainUI;
using ParsingModel.Provider.Service;
using System.Threading;
using System.IO;
using PriviZo.Core.Provider.Context;
using System.Diagnostics;
using ParsingModel.ProtocolManage;
using WPFUILib;
using ParsingModel.ProtocolManage.XmlProtocol;
using System.Net.NetworkInformation;
using System.Xml.Linq;
namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// AppStore.xaml 的交互逻辑
    /// </summary>
    public partial class AppStore : System.Windows.Controls.UserControl
    {
        #region Windows

        /// <summary>
        /// The browser events are hooked before ShowHtmlCode sets the first document, so that load
        /// already passes through Navigating and DocumentCompleted. The CommandSent lambda marshals
        /// to the UI thread with Dispatcher.Invoke, so it may be raised from any thread. The
        /// network handlers do their own marshalling inside connection_Disconnetted and Reconnect.
        /// </summary>
        public AppStore()
        {
            InitializeComponent();
            webAppCategory = new ParsingModel.MainUI.WebAppCategory();
            // An empty ContextMenuStrip replaces the browser's own right-click menu. With
            // shortcuts off and script errors suppressed, the user gets no browser menu, no
            // browser key shortcuts and no script error dialogs.
            this.wbWebSite.ContextMenuStrip = new ContextMenuStrip();
            this.wbWebSite.WebBrowserShortcutsEnabled = false;
            this.wbWebSite.ScriptErrorsSuppressed = true;
            this.wbWebSite.Navigating += wbWebSite_Navigating;
            this.wbWebSite.DocumentCompleted += wbWebSite_DocumentCompleted;
            // The replies sent to the back end, which the store page gets too.
            ResourceService.ResourceServices.CommandSent += element => this.Dispatcher.Invoke(new ThreadStart(() => PostToBrowser(element.Name, element.Xml)));
            // IsAvailable true reloads the last store page. False posts empty data to the page and
            // shows the local error page.
            NetworkChange.NetworkAvailabilityChanged += (s, e) => { if (e.IsAvailable) ConnectionReconnected(); else connection_Disconnetted(); };
            ShowHtmlCode();

            // Goes through PostInfomation(false), so m_updated starts as false and the default
            // _param is posted.
            PostInfomation();
        }

        /// <summary>
        /// The browser is reached through the control's XAML Content, which must be a
        /// SimpleWebBrowser or the cast throws. Every browser access in this class goes through
        /// this property.
        /// </summary>
        private System.Windows.Forms.WebBrowser wbWebSite
        {
            get { return ((SimpleWebBrowser)Content).Browser; }
        }

        #endregion

        /// <summary>
        /// Whether the phone's applications changed. It is sent as the Updated attribute and kept
        /// so that a reloaded store page gets the same flag.
        /// </summary>
        private bool m_updated;
        /// <summary>
        /// Built lazily on the first ShowHtmlCode call and reused after that.
        /// </summary>
        private string _NetworkErrorHtml;
        private ApplicationControl _ApplicationControl;


        /// <summary>
        /// 创建下载文件夹
        /// </summary>
        /// <param name="path"></param>
        private void CreateFolder(string path)
        {
            // The folder is created only when it is missing. Directory.CreateDirectory also
            // creates any missing parent folders.
            DirectoryInfo directoryInfo = new DirectoryInfo(path);
            if (!directoryInfo.Exists)
            {
                Directory.CreateDirectory(path);
            }
        }

        /// <summary>
        /// When set, Navigating inspects only URLs with this scheme and lets every other navigation
        /// through. While it is null, every navigation is inspected.
        /// </summary>
        private string _headers;

        void wbWebSite_Navigating(object sender, System.Windows.Forms.WebBrowserNavigatingEventArgs e)
        {
            if (_headers != null)
            {
                if (_headers != e.Url.Scheme)
                {
                    return;
                }
            }

            // The Uri's string form. RunLinkCommand parses this text rather than the Uri's parts.
            string url = string.Format("{0}", e.Url);

            // The URL must be at least six characters long, or Substring throws. file:/ links are
            // cancelled and handed to RunLinkCommand instead of being loaded.
            if (url.Substring(0, 6).Equals("file:/"))
            {
                // Cancelling keeps the store page loaded, because the link only carries a command.
                e.Cancel = true;
                RunLinkCommand(url);

            }
        }
        //传数据给html网页
        private void PostInfomation()
        {
            PostInfomation(false);
        }

        /// <summary>
        /// Marking the error handled stops the browser from reporting it. DocumentCompleted
        /// attaches this handler to the window of each loaded store document.
        /// </summary>
        private void Window_Error(object sender, System.Windows.Forms.HtmlElementErrorEventArgs e)
        {
            e.Handled = true;
        }

        string IDENTIFY_DOWNLOAD = "downLoad";
        string IDENTIFY_BATCHDOWNLOAD = "batchDownload";


        /// <summary>
        /// Dispatches a link command by its element name. Names other than the three handled here
        /// are ignored. RunLinkCommand sends every command here except Web_AppInstall.
        /// </summary>
        void XmlReceiver_App(NdXmlElement element)
        {
            if (ProtocolActionMacro.Web_AppView == element.Name)
            {
                // Without a network the error page is shown and the command is dropped.
                if (!IsLocalNetWork()) return;
                CreateFolder(PriviZo.Core.Provider.Context.Common.AppStoreDownLoadFilePath);
                // Old pictures are cleaned up on a separate thread so the UI does not wait. This
                // starts only after the download folder exists.
                Thread t = new Thread(new ThreadStart(DelToDateImage));
                t.Start();
                // Both the download and the store folder must exist before a download or
                // UpdateFile writes into them.
                CreateFolder(PriviZo.Core.Provider.Context.Common.AppStoreFilePath);
                ApplicationOperateParam param = new ApplicationOperateParam();
                param.StoreID = element.GetAttribute(AttributeMacro.ID);
                param.ModelName = element.GetAttribute(AttributeMacro.ModelName);
                param.System = element.GetAttribute(AttributeMacro.System);

                // The store ID, model and system from the link become the new _param. That is what
                // later page loads receive.
                PostInfomation(param);
                return;
            }
            if (IDENTIFY_DOWNLOAD == element.Name)
            {
                // Size must be numeric text or Convert.ToInt64 throws. The ID attribute becomes
                // the download's application ID, which SoftWare_DownLoad parses as an int.
                SoftWare_DownLoad(element.GetAttribute("Title"), element.GetAttribute("Desc"), element.GetAttribute("ApiName"), Convert.ToInt64(element.GetAttribute("Size")), element.GetAttribute("Url"), element.GetAttribute(AttributeMacro.ID));
                return;
            }
            if (ProtocolActionMacro.CancelApp == element.Name)
            {
                // The confirmation box is shown only when the category reports that the download
                // was found and cancelled.
                if (webAppCategory.GetCancelApp(element.GetAttribute("ID")))
                {
                    System.Windows.MessageBox.Show("取消下载！");
                }
                return;
            }
        }
        //判断本地网络是否存在
        private bool IsLocalNetWork()
        {
            // Returns false when the shared network check fails. On that path it also clears the
            // page: a blank navigation, an empty post and the local error page.
            if (!PriviZo.Core.Provider.Context.Common.NetWorkIsAvailable())
            {
                try
                {
                    // A failing navigation is ignored, so the error page is still shown.
                    this.wbWebSite.Navigate("about:blank");
                }
                catch { }

                PostNullToBrowser();
                ShowHtmlCode();
                return false;
            }
            return true;

        }
        //更新应用软件
        private void SoftWare_Update(NdXmlElement element)
        {
            // The order is fixed: find the installed item, copy its downloaded file into the store
            // folder, update the app on the phone, then report status 1 and the refreshed update
            // list to the page. A failed copy stops before anything is updated.
            if (!IsLocalNetWork()) return;

            // The ID must be integer text or int.Parse throws. An unknown ID returns without any
            // message.
            int appID = int.Parse(element.GetAttribute(AttributeMacro.ID));
            ApplicationItem appItem = new ApplicationService().GetApplicationById(appID);
            if (appItem == null)
            {
                return;
            }
            if (!UpdateFile(appItem))
            {
                return;
            }
            ApplicationServiceController.UpdateApplication(appID);
            ApplicationService service = new ApplicationService();
            AppUpdateInfo updateInfo = service.CheckUpdate(true);

            // For appID 7 the reply is <App id="7"><Result status="1"/></App>, sent under the
            // Web_AppInstall action.
            ResourceService.ResourceServices.SendCommand(new ParsingModel.ProtocolManage.NdXmlElement(ProtocolActionMacro.Web_AppInstall, String.Format("<App id=\"{0}\"><Result status=\"{1}\"/></App>", appID, 1)));
            PostCheckMessage(updateInfo);
        }
        //安装应用软件
        private void SoftWare_Install(NdXmlElement element)
        {
            if (!IsLocalNetWork()) return;

            // The ID, file name and path come from the link's attributes. A null result from the
            // service is reported as a failed install.
            int id = int.Parse(element.GetAttribute(AttributeMacro.ID));
            string fileName = element.GetAttribute(AttributeMacro.FileName);
            string filePath = element.GetAttribute(AttributeMacro.FilePath);
            ApplicationItem appItem = new ApplicationService().SoftWare_Install(id, filePath, fileName);
            if (appItem == null)
            {
                System.Windows.MessageBox.Show(ParsingModel.Language.Resources.Application_Install_Failed);
                return;
            }

            // The downloaded file must be copied into the store folder before the app is added to
            // the phone. A failed copy has already shown its own message.
            if (!UpdateFile(appItem))
            {
                return;
            }

            // The application is added from the path the service returned, not from the link's
            // FilePath.
            ApplicationServiceController.AddApplication(appItem.Filepath, false);
            AppUpdateInfo appUpdateInfo = new ApplicationService().CheckUpdate(true);
           ResourceService.ResourceServices.SendCommand(new ParsingModel.ProtocolManage.NdXmlElement(ProtocolActionMacro.Web_AppInstall, String.Format("<App id=\"{0}\"><Result status=\"{1}\"/></App>", appItem.Id, 1)));
            PostCheckMessage(appUpdateInfo);
        }

        //下载应用软件
        private void SoftWare_DownLoad(string title, string desc, string apiName, long size, string url, string downloadID)
        {
            // The title must not be empty here, or Substring throws.
            if (!IsLocalNetWork()) return;

            // A single trailing quote is cut, so a Title of game" becomes game.
            if (title.Substring(title.Length - 1) == "\"")
            {
                title = title.Substring(0, title.Length - 1);
            }
            // The file name is the last segment of the URL's path, so a URL whose path ends in
            // /apps/game.apk saves game.apk into the download folder. url must be absolute or the
            // Uri constructor throws, and downloadID must be integer text.
            webAppCategory.DownLoadApp(new ApplicationItem { Id = int.Parse(downloadID), Name = title, Size = size, Filepath = PriviZo.Core.Provider.Context.Common.AppStoreDownLoadFilePath, Filename = Path.GetFileName(new Uri(url).LocalPath) }, url);
        }

        //文件更新
        private bool UpdateFile(ApplicationItem app)
        {
            // Replaces the store folder's copy of the app file with the downloaded one. It returns
            // false after showing a failure message, and callers then stop.
            PriviZo.Core.Provider.Context.Common.DeleteFile(PriviZo.Core.Provider.Context.Common.AppStoreFilePath + app.Filename);

            try
            {
                // The folder and file name are joined by plain concatenation, so both folder paths
                // must end with a separator. Copy does not overwrite, hence the old copy's delete above.
                File.Copy(PriviZo.Core.Provider.Context.Common.AppStoreDownLoadFilePath + app.Filename, PriviZo.Core.Provider.Context.Common.AppStoreFilePath + app.Filename) ;
                return true;
            }
            catch
            {
                System.Windows.MessageBox.Show(ParsingModel.Language.Resources.Application_Install_Failed);
                return false;
            }
        }


        /// <summary>
        /// Set from outside. OpenFolder hands it to the shell with Process.Start and does nothing
        /// while it is null or empty.
        /// </summary>
        private string softwareSavePath;
        public string SoftWareSavePath
        {
            set { softwareSavePath = value; }
        }

        //供后台访问的方法
        public void OpenFolder()
        {
            if (!string.IsNullOrEmpty(this.softwareSavePath))
            {
                Process.Start(this.softwareSavePath);
            }
        }


        #region function
        /// <summary>
        /// Replaces the category created in the constructor. Downloads and cancels go through
        /// whichever instance is current.
        /// </summary>
        public ParsingModel.MainUI.WebAppCategory WebCategory
        {
            set { webAppCategory = value; }
        }

        ParsingModel.MainUI.WebAppCategory webAppCategory;

        /// <summary>
        /// The last store and phone data. Web_AppView replaces it, and every completed store page
        /// load posts it again.
        /// </summary>
        private ApplicationOperateParam _param = new ApplicationOperateParam();
        /// <summary>
        /// The last http or https page that finished loading. Reconnect navigates back to it and
        /// does nothing while it is null.
        /// </summary>
        private Uri _storeUrl;

        /// <summary>
        /// The local page: shown until the store page is loaded, and without network.
        /// </summary>
        private void ShowHtmlCode()
        {
            if (_NetworkErrorHtml == null)
                _NetworkErrorHtml = string.Format("<html><body><p>{0}</p></body></html>", global::Language.Resources.AppStore_NetworkError);
            // Setting DocumentText loads the page without an http or https URL, so
            // DocumentCompleted leaves it alone and _storeUrl keeps the last store page.
            this.wbWebSite.DocumentText = _NetworkErrorHtml;
        }

        /// <summary>
        /// Once a store page (http) is loaded, its script errors are handled here and it gets the data.
        /// </summary>
        void wbWebSite_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            // Only store pages get data. The local error page and blank documents are skipped.
            if (e.Url.Scheme != Uri.UriSchemeHttp && e.Url.Scheme != Uri.UriSchemeHttps)
                return;
            _storeUrl = e.Url;
            // Each load creates a new document, so the error handler is attached again for every
            // page.
            this.wbWebSite.Document.Window.Error += Window_Error;
            // Posts the current m_updated flag again, together with the kept _param.
            PostInfomation(m_updated);
        }

        /// <summary>
        /// Calls the store page's script function with the XML text; a page without it ignores the call.
        /// </summary>
        private void PostToBrowser(string function, string xml)
        {
            // Nothing is posted while no document exists yet.
            if (this.wbWebSite.Document != null)
                this.wbWebSite.Document.InvokeScript(function, new object[] { xml });
        }

        /// <summary>
        /// The store and phone as <App ID="" ModelName="" System="" Updated="false"/>; updated tells
        /// whether the phone's applications changed.
        /// </summary>
        private void PostInfomation(bool updated)
        {
            // The flag is stored first because PostInfomation(param) reads m_updated, not an
            // argument.
            m_updated = updated;
            PostInfomation(_param);
        }

        private void PostInfomation(ApplicationOperateParam param)
        {
            _param = param;
            // Updated comes first, followed by the three attributes from param. SetAttributeValue
            // with a null value leaves that attribute out.
            XElement app = new XElement("App", new XAttribute("Updated", m_updated));
            app.SetAttributeValue(AttributeMacro.ID, param.StoreID);
            app.SetAttributeValue(AttributeMacro.ModelName, param.ModelName);
            app.SetAttributeValue(AttributeMacro.System, param.System);
            PostToBrowser("PostInfomation", app.ToString());
        }

        private void PostNullToBrowser()
        {
            // Empty text stands for no data on the page side.
            PostToBrowser("PostInfomation", string.Empty);
        }

        /// <summary>
        /// The applications to check, as <Apps><App id="7" name="game" version="1.0" update="1.1"/></Apps>.
        /// </summary>
        private void PostCheckMessage(AppUpdateInfo updateInfo)
        {
            // Null names or versions are sent as empty strings, because XAttribute rejects null
            // values. An empty item list posts <Apps />.
            XElement apps = new XElement("Apps");
            foreach (ApplicationItem item in updateInfo.Items)
                apps.Add(new XElement("App", new XAttribute("id", item.Id), new XAttribute("name", item.Name ?? ""),
                    new XAttribute("version", item.Version ?? ""), new XAttribute("update", item.UpdateVersion ?? "")));
            PostToBrowser("PostCheckMessage", apps.ToString());
        }

        /// <summary>
        /// A store page link file:///Command?Key=Value&amp;... as an XML command. Web_AppInstall with a
        /// FileName installs a downloaded app; without one it updates the installed app.
        /// </summary>
        private void RunLinkCommand(string url)
        {
            string[] parts = url.Substring(6).Split('?');
            string name = parts[0].TrimEnd('/');
            // The command name must be a valid XML name or XElement throws.
            XElement command = new XElement(name.Substring(name.LastIndexOf('/') + 1));
            if (parts.Length > 1)
            {
                foreach (string pair in parts[1].Split('&'))
                {
                    // The pair is split in two at most, so a value may contain '='. A pair without
                    // '=' gets an empty value, and a repeated key keeps its last value.
                    string[] keyValue = pair.Split(new char[] { '=' }, 2);
                    command.SetAttributeValue(keyValue[0], Uri.UnescapeDataString(keyValue.Length > 1 ? keyValue[1] : ""));
                }
            }
            // The element is rebuilt from the XML text, so handlers read attributes through
            // NdXmlElement.GetAttribute as they do for any other command.
            NdXmlElement element = new NdXmlElement(command.Name.LocalName, command.ToString());
            if (element.Name != ProtocolActionMacro.Web_AppInstall)
                XmlReceiver_App(element);
            else if (string.IsNullOrEmpty(element.GetAttribute(AttributeMacro.FileName)))
                SoftWare_Update(element);
            else
                SoftWare_Install(element);
        }

        /// <summary>
        /// 删除过期图片: a picture in the download folder's "online" whose app is no longer downloaded.
        /// </summary>
        private void DelToDateImage()
        {
            // Runs on a worker thread started by Web_AppView.
            string downLoadPath = PriviZo.Core.Provider.Context.Common.AppStoreDownLoadFilePath;
            if (!Directory.Exists(downLoadPath + "online"))
                return;
            // For example, online\game.png is kept while the download folder's top level holds a
            // file named game.*, such as game.apk, and it is deleted otherwise.
            foreach (string image in Directory.GetFiles(downLoadPath + "online"))
                if (Directory.GetFiles(downLoadPath, Path.GetFileNameWithoutExtension(image) + ".*").Length == 0)
                    PriviZo.Core.Provider.Context.Common.DeleteFile(image);
        }

        /// <summary>
        /// The store page is loaded again and, once loaded, gets its data again.
        /// </summary>
        private void Reconnect()
        {
            // Dispatcher.Invoke blocks the network thread until the navigation has started on the
            // UI thread.
            this.Dispatcher.Invoke(new ThreadStart(delegate
            {
                if (_storeUrl != null)
                    this.wbWebSite.Navigate(_storeUrl);
            }));
        }

        /// <summary>
        /// The applications the store has a newer version of.
        /// </summary>
        public List<ApplicationItem> GetNowVersionApp()
        {
            // Uses CheckUpdate(true), the same call that install and update use before posting
            // their lists.
            return new ApplicationService().CheckUpdate(true).Items;
        }

        /// <summary>
        /// Posts the applications to check to the store page: those with a known update, or all.
        /// </summary>
        public void CheckUpdate(bool onlyUpdates)
        {
            // Without a network the error page is shown and nothing is posted.
            if (!IsLocalNetWork()) return;
            PostCheckMessage(new ApplicationService().CheckUpdate(onlyUpdates));
        }

        void connection_Disconnetted()
        {
            // An empty post comes first, so the store page gets no data before the error page
            // replaces it.
            this.Dispatcher.Invoke(new ThreadStart(delegate
            {
                PostNullToBrowser();
                ShowHtmlCode();
            }));
        }

        void ConnectionReconnected()//重新更新
        {
            Reconnect();
        }

        #endregion
    }
}
