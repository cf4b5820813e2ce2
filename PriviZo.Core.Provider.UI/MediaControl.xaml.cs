/*
 * Hosts the media view: a group list on the left and, on the right, either the album list or an
 * embedded media web page. Selecting a group whose Tag is a non-empty string shows the web page,
 * and navigates only when the address differs from the last one shown. Downloads started on that
 * page end in OnMediaDownloaded, which closes the owner form's waiting overlay and raises
 * UploadAudioEvent with the saved file's path. The properties expose the inner controls so the
 * host can wire them.
 */
using System;
using System.Windows.Controls;
using System.Windows.Markup;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// MediaControl.xaml 的交互逻辑
    /// </summary>
    public partial class MediaControl : UserControl, IComponentConnector
    {
        /// <summary>
        /// Raised from OnMediaDownloaded with the saved file's path and false.
        /// </summary>
        public event EventHandler<UploadAudioEventArgs> UploadAudioEvent;

        #region Fields

        /// <summary>
        /// The last address sent to the web control, so reselecting the same web group does not
        /// reload the page.
        /// </summary>
        private string currentUrl = string.Empty;
        private System.Timers.Timer mWaitingTimer = null;
        private bool mFlag = true;

        #endregion

        #region Constructor

        public MediaControl()
        {
            InitializeComponent();
            leftGroupList.SelectionChanged += new EventHandler<WPFGroupSelectedChangedEventArgs>(leftGroupList_SelectionChanged);
        }

        #endregion Constructor

        #region Properties

        public RichCommandButton AddButton
        {
            get { return btnAdd; }
        }

        public Button SetRingButton
        {
            get { return btn_SetRing; }
        }

        public Button RepairButton
        {
            get { return btn_Repair; }
        }

        public Button DeleteButton
        {
            get { return btn_Delete; }
        }

        public RichCommandButton ViewButton
        {
            get { return viewButton; }
        }

        public WPFGroupList GroupList
        {
            get { return leftGroupList; }
        }

        public MediaListView AlbumView
        {
            get { return albumView; }
        }

        public Button SyncButton
        {
            get { return btn_SyncToPhone; }
        }

        public MediaWebControl MediaWebControl
        {
            get { return mediaWeb; }
        }

        #endregion Properties

        private void OnWaitingFinished()
        {
            CloseWaitingForm();
        }

        /// <summary>
        /// A group whose Tag is a web address shows that page; any other shows the media list.
        /// </summary>
        private void leftGroupList_SelectionChanged(object sender, WPFGroupSelectedChangedEventArgs e)
        {
            // A Tag that is not a string gives null, so that group counts as a list group.
            string url = e.Item.Tag as string;
            bool isWeb = !string.IsNullOrEmpty(url);
            mediaWeb.Visibility = isWeb ? System.Windows.Visibility.Visible : System.Windows.Visibility.Collapsed;
            albumView.Visibility = isWeb ? System.Windows.Visibility.Collapsed : System.Windows.Visibility.Visible;
            // Switching to a list group leaves currentUrl unchanged, so returning to the same web
            // group shows the page as it was left, without navigating again.
            if (isWeb && url != currentUrl)
            {
                currentUrl = url;
                mediaWeb.MediaUrl = url;
            }
        }

        private void CloseWaitingForm()
        {
            // There is no form when the control is not hosted in a WPFBaseForm; then there is no
            // overlay to close.
            WPFBaseForm form = WPFBaseForm.FindOwnerForm(this);
            if (form != null)
                form.CloseWaitingForm();
        }

        /// <summary>
        /// The page's download has ended: the wait ends, and a downloaded file (path not null) goes
        /// to the host through UploadAudioEvent.
        /// </summary>
        internal void OnMediaDownloaded(string path)
        {
            OnWaitingFinished();
            // MediaWebControl passes null after a failed download, so only a finished file raises
            // the event, and only when it has subscribers.
            if (path != null && UploadAudioEvent != null)
                UploadAudioEvent(this, new UploadAudioEventArgs(path, false));
        }
    }
}
