using System;
using System.ComponentModel;
using System.Windows.Controls;
using System.Windows.Markup;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// MediaWebControl.xaml 的交互逻辑
    /// </summary>
    public partial class MediaWebControl : UserControl, IComponentConnector
    {
        #region Fields

        private MediaControl mediaControl;
        private string mediaSavePath;
        private string _mediaUrl = string.Empty;
        private BackgroundWorker worker = new BackgroundWorker();

        #endregion

        #region Constructor

        public MediaWebControl()
        {
            InitializeComponent();
            // Removes each handler before adding it, so the same handler is never attached twice;
            // on a fresh control the removal does nothing.
            wbWebSite.Navigating -= new System.Windows.Forms.WebBrowserNavigatingEventHandler(wbWebSite_Navigating);
            wbWebSite.Navigating += new System.Windows.Forms.WebBrowserNavigatingEventHandler(wbWebSite_Navigating);
            wbWebSite.ProgressChanged -= new System.Windows.Forms.WebBrowserProgressChangedEventHandler(wbWebSite_ProgressChanged);
            wbWebSite.ProgressChanged += new System.Windows.Forms.WebBrowserProgressChangedEventHandler(wbWebSite_ProgressChanged);
            wbWebSite.DocumentCompleted -= new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(wbWebSite_DocumentCompleted);
            wbWebSite.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(wbWebSite_DocumentCompleted);
            // Only DoWork is wired up, so nothing reports completion back to the UI thread.
            worker.DoWork += new DoWorkEventHandler(worker_DoWork);
        }

        #endregion Constructor

        /// <summary>
        /// 媒体保存路径
        /// </summary>
        public string MediaSavePath
        {
            // Write-only; set it before anything is saved so the control knows where to store
            // files.
            set { mediaSavePath = value; }
        }

        #region EventHandler

        /// <summary>
        /// Empty handler.
        /// </summary>
        private void wbWebSite_ProgressChanged(object sender, System.Windows.Forms.WebBrowserProgressChangedEventArgs e)
        {
        }

        private void Window_Error(object sender, System.Windows.Forms.HtmlElementErrorEventArgs e)
        {
            // Marks script errors in the page as handled, so the browser does not show its error
            // dialog.
            e.Handled = true;
        }

        #endregion
    }
}
