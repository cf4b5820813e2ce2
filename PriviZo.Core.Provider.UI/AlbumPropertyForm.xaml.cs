/*
 * Shows one track's title, album title and artist in a dialog, with its album picture, and lets
 * the user choose, change or remove that picture. The constructor wires the handlers, stores the
 * four values and then calls InitControls, which fills the text boxes and calls ShowAlbumImage.
 * Every picture change goes through _albumLocalPath: Edit (also reached from the image area and
 * the add button) sets it from a file dialog, Delete empties it, and ShowAlbumImage redraws from
 * it. OK and Cancel set DialogResult, after which the caller can read AlbumLocalPath.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using DialogResult = System.Windows.Forms.DialogResult;
using OpenFileDialog = System.Windows.Forms.OpenFileDialog;
using PriviZo.Core.Provider.UI.Properties;
using System.Windows.Media.Animation;
using System.Windows.Media.Imaging;
using PriviZo.Core.Framework.Service;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// AlbumPropertyForm.xaml 的交互逻辑
    /// </summary>
    public partial class AlbumPropertyForm : WPFBaseForm
    {
        /// <summary>
        /// TrackTitle, AlbumTitle and Artist return these constructor values; text typed into the
        /// boxes is not copied back into them.
        /// </summary>
        private string _trackTitle = string.Empty;
        private string _albumTitle = string.Empty;
        private string _artist = string.Empty;
        /// <summary>
        /// Empty means no picture. Edit sets it to the chosen file's path and Delete clears it.
        /// </summary>
        private string _albumLocalPath = string.Empty;
        private LanguageService _languageService = null; 

        /// <summary>
        /// Handlers are wired before the fields are stored, and InitControls runs last so it sees
        /// every value.
        /// </summary>
        public AlbumPropertyForm(string trackTitle, string albumTitle, string artist, string albumLocalPath)
        {
            InitializeComponent();
            btnEdit.Click += new RoutedEventHandler(btnEdit_Click);
            btnDelete.Click += new RoutedEventHandler(btnDelete_Click);
            btnOK.Click += new RoutedEventHandler(btnOK_Click);
            btnCancel.Click += new RoutedEventHandler(btnCancel_Click);
            pnlAddImage.MouseDown += new System.Windows.Input.MouseButtonEventHandler(pnlAddImage_MouseDown);
            pnlAddImage.MouseEnter += new System.Windows.Input.MouseEventHandler(pnlAddImage_MouseEnter);
            pnlAddImage.MouseLeave += new System.Windows.Input.MouseEventHandler(pnlAddImage_MouseLeave);
            btnEdit.MouseEnter += new System.Windows.Input.MouseEventHandler(btnEdit_MouseEnter);
            btnEdit.MouseLeave += new System.Windows.Input.MouseEventHandler(btnEdit_MouseLeave);
            btnDelete.MouseEnter += new System.Windows.Input.MouseEventHandler(btnDelete_MouseEnter);
            btnDelete.MouseLeave += new System.Windows.Input.MouseEventHandler(btnDelete_MouseLeave);
            btnAdd.MouseDown += new System.Windows.Input.MouseButtonEventHandler(btnAdd_MouseDown);
            _trackTitle = trackTitle;
            _albumTitle = albumTitle;
            _artist = artist;
            _albumLocalPath = albumLocalPath;
            InitControls();
        }

        private void pnlAddImage_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            // Clicking the image area or the add button acts like pressing Edit; the null sender
            // and null arguments are passed on as they are.
            this.btnEdit_Click(null, null);
        }

        private void btnAdd_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            this.btnEdit_Click(null, null);
        }

        #region Normal Property

        public string TrackTitle { get { return _trackTitle; } }
        public string AlbumTitle { get { return _albumTitle; } }
        public string Artist { get { return _artist; } }
        public string AlbumLocalPath { get { return _albumLocalPath; } }
        /// <summary>
        /// Tag can be set from outside but read only inside the form.
        /// </summary>
        public object Tag { set; private get; }
        #endregion
        /// <summary>
        /// These handlers show the hand cursor while over a clickable part and restore the arrow
        /// when the mouse leaves.
        /// </summary>
        private void pnlAddImage_MouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.Cursor = System.Windows.Input.Cursors.Hand;
        }

        private void pnlAddImage_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.Cursor = System.Windows.Input.Cursors.Arrow;
        }
        private void btnDelete_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.Cursor = System.Windows.Input.Cursors.Arrow;
        }

        private void btnDelete_MouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.Cursor = System.Windows.Input.Cursors.Hand;
        }
        /// <summary>
        /// Shows the track's titles and its album picture.
        /// </summary>
        private void InitControls()
        {
            // The title comes from the language resources, in whatever culture they are set to
            // when the form is built.
            Title = global::Language.Resources.AlbumProperty_Title;
            txtTrackTitle.Text = _trackTitle;
            txtAlbumTitle.Text = _albumTitle;
            txtArtist.Text = _artist;
            ShowAlbumImage();
        }

        private void ShowAlbumImage()
        {
            // File.Exists is false for an empty path and for a file that no longer exists, so both
            // cases show no picture.
            bool hasImage = System.IO.File.Exists(_albumLocalPath);
            // GetFullPath turns a relative path into an absolute one, because this Uri constructor
            // needs an absolute path. With no picture the image source is cleared.
            imgAlbum.Source = hasImage ? new BitmapImage(new System.Uri(System.IO.Path.GetFullPath(_albumLocalPath))) : null;
            // Add shows only when there is no picture, and Delete is enabled only when there is
            // one, so the two never offer the same action.
            btnAdd.Visibility = hasImage ? Visibility.Collapsed : Visibility.Visible;
            btnDelete.IsEnabled = hasImage;
        }

        /// <summary>
        /// Another picture for the album: AlbumLocalPath names the file chosen.
        /// </summary>
        private void btnEdit_Click(object sender, RoutedEventArgs e)
        {
            // Only these image types can be picked.
            OpenFileDialog dialog = new OpenFileDialog { Filter = "Image|*.jpg;*.jpeg;*.png;*.bmp" };
            // Cancelling the dialog keeps the current path and picture.
            if (dialog.ShowDialog() != System.Windows.Forms.DialogResult.OK) return;
            _albumLocalPath = dialog.FileName;
            ShowAlbumImage();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // The path is cleared rather than the image, so AlbumLocalPath stays in step with what
            // is shown.
            _albumLocalPath = string.Empty;
            ShowAlbumImage();
        }

        private void btnOK_Click(object sender, RoutedEventArgs e)
        {
            // True marks the form as accepted; AlbumLocalPath then holds the chosen picture's
            // path, or is empty if there is none.
            this.DialogResult = true;
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
        }

        private void btnEdit_MouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.Cursor = System.Windows.Input.Cursors.Hand;
        }

        private void btnEdit_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            this.Cursor = System.Windows.Input.Cursors.Arrow;
        }
    }
}
