/*
 * Shows a media website in a Windows Forms WebBrowser and catches links to audio files. When a
 * navigation's path ends in one of MediaExtensions and no download is running, the navigation is
 * cancelled and the owner form shows a waiting overlay. The BackgroundWorker then downloads the
 * file with WebClient into MediaSavePath, under the file name taken from the address. On
 * completion the worker hands the path, or null after an error, to the parent MediaControl found
 * when the link was caught. MediaSavePath must be set before a download, since Path.Combine throws
 * on a null path.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Windows.Controls;
using System.Windows.Markup;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// MediaWebControl.xaml 的交互逻辑
    /// </summary>
    public partial class MediaWebControl : UserControl, IComponentConnector
    {
        #region Fields

        /// <summary>
        /// Looked up on the first caught download and reused afterwards; the completion handler
        /// relies on it having been set by then.
        /// </summary>
        private MediaControl mediaControl;
        private string mediaSavePath;
        private string _mediaUrl = string.Empty;
        private BackgroundWorker worker = new BackgroundWorker();

        #endregion

        #region Constructor

        public MediaWebControl()
        {
            InitializeComponent();
            // Removing before adding keeps each handler attached only once; on a new instance the
            // removal finds nothing to remove.
            wbWebSite.Navigating -= new System.Windows.Forms.WebBrowserNavigatingEventHandler(wbWebSite_Navigating);
            wbWebSite.Navigating += new System.Windows.Forms.WebBrowserNavigatingEventHandler(wbWebSite_Navigating);
            wbWebSite.ProgressChanged -= new System.Windows.Forms.WebBrowserProgressChangedEventHandler(wbWebSite_ProgressChanged);
            wbWebSite.ProgressChanged += new System.Windows.Forms.WebBrowserProgressChangedEventHandler(wbWebSite_ProgressChanged);
            wbWebSite.DocumentCompleted -= new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(wbWebSite_DocumentCompleted);
            wbWebSite.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(wbWebSite_DocumentCompleted);
            // The completion, on the UI thread, ends the wait and reports a failed download.
            worker.DoWork += new DoWorkEventHandler(worker_DoWork);
            worker.RunWorkerCompleted += delegate(object sender, RunWorkerCompletedEventArgs e)
            {
                // e.Result is read only when there is no error, because reading Result after
                // DoWork threw rethrows that error.
                mediaControl.OnMediaDownloaded(e.Error == null ? (string)e.Result : null);
                if (e.Error != null) System.Windows.MessageBox.Show(e.Error.Message);
            };
        }

        #endregion Constructor

        /// <summary>
        /// 媒体保存路径
        /// </summary>
        public string MediaSavePath
        {
            set { mediaSavePath = value; }
        }

        /// <summary>
        /// The media site's page shown.
        /// </summary>
        public string MediaUrl
        {
            set
            {
                _mediaUrl = value;
                // Navigate raises Navigating, so an address set here that ends in a media
                // extension is itself caught and downloaded.
                wbWebSite.Navigate(value);
            }
        }

        /// <summary>
        /// The navigation's extension is lower-cased before lookup, so these entries must be lower
        /// case; a ".MP3" link matches ".mp3".
        /// </summary>
        private static readonly string[] MediaExtensions = { ".mp3", ".wma", ".wav", ".aac", ".m4a", ".amr", ".mid", ".ogg" };

        #region EventHandler

        private void wbWebSite_ProgressChanged(object sender, System.Windows.Forms.WebBrowserProgressChangedEventArgs e)
        {
        }

        /// <summary>
        /// A link to a media file is downloaded into MediaSavePath instead of being opened.
        /// </summary>
        private void wbWebSite_Navigating(object sender, System.Windows.Forms.WebBrowserNavigatingEventArgs e)
        {
            // AbsolutePath leaves out the query, so "/a/song.MP3?x=1" gives ".mp3" and is caught,
            // while a path with no extension gives "" and loads as a page. While a download runs,
            // media links navigate normally instead of starting a second download on the busy
            // worker.
            if (Array.IndexOf(MediaExtensions, Path.GetExtension(e.Url.AbsolutePath).ToLowerInvariant()) < 0 || worker.IsBusy) return;
            e.Cancel = true;
            if (mediaControl == null)
                mediaControl = WPFUILibHelper.FindParentObject<MediaControl>(this);
            // Without an owner form there is no overlay, but the download still runs.
            WPFBaseForm form = WPFBaseForm.FindOwnerForm(this);
            if (form != null)
                form.ShowWaitingForm(global::Language.Resources.Media_Downloading);
            worker.RunWorkerAsync(e.Url);
        }

        private void wbWebSite_DocumentCompleted(object sender, System.Windows.Forms.WebBrowserDocumentCompletedEventArgs e)
        {
            // DocumentCompleted can fire more than once for a page, so the handler is removed
            // before it is added to keep a single subscription per window.
            wbWebSite.Document.Window.Error -= new System.Windows.Forms.HtmlElementErrorEventHandler(Window_Error);
            wbWebSite.Document.Window.Error += new System.Windows.Forms.HtmlElementErrorEventHandler(Window_Error);
        }

        /// <summary>
        /// Downloads the file into MediaSavePath; its path is the result.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            Uri url = (Uri)e.Argument;
            // For example, "/music/My%20Song.mp3" unescapes to "/music/My Song.mp3" and is saved
            // as "My Song.mp3" inside mediaSavePath. DownloadFile overwrites a file that already
            // has that name.
            string path = Path.Combine(mediaSavePath, Path.GetFileName(Uri.UnescapeDataString(url.AbsolutePath)));
            using (WebClient client = new WebClient())
                client.DownloadFile(url, path);
            // The path is set only after the download finishes; if DownloadFile throws, this is
            // skipped and the exception arrives in e.Error.
            e.Result = path;
        }

        private void Window_Error(object sender, System.Windows.Forms.HtmlElementErrorEventArgs e)
        {
            // Marking the script error as handled keeps the browser from showing its script error
            // dialog.
            e.Handled = true;
        }

        #endregion
    }
}
