/*
 * Photo browser for the phone's albums. Initialize fetches the photo provider and language
 * service, and LoadData then rebuilds the album tree. LoadPhotos fills the list with 96×96 Image
 * items whose Tag holds each photo's path and starts an ImageLoader, which asks for that path
 * through LoadingItem and delivers the picture through LoadItemComplete. Add, delete, move and
 * edit change the phone through the provider and then rebuild the list with LoadPhotos; export
 * copies the selected files to a folder, and view opens them in a scanner window. Edits and
 * wallpapers go through a modal ImageEditControl and are saved in the format the file extension
 * names.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Interaction logic for PhotoControl.xaml
    /// </summary>
    public partial class PhotoControl : UserControl
    {
        internal RichCommandButton btnAdd;
        internal Button btnEdit;
        internal Button btnDelete;
        internal Button btnSetWallpaper;
        internal Button btnExport;
        internal Button btnRefresh;
        internal Button btnSyncToPhone;
        internal WPFGroupList groupTree;
        internal ImageListView imageListView;

        /// <summary>
        /// Created once in the constructor against imageListView, with both its events wired there
        /// before any LoadPhotos can call Load.
        /// </summary>
        ImageLoader mImageLoader;
        WPFBaseForm mOwnerForm = null;
        OperateItem _ModOperateItem;
        OperateItem _DelOperateItem;
        ContextMenu mImageListRightMenu;
        /// <summary>
        /// Gets the Image list which are loading progessive.
        /// </summary>
        public ImageListView ImageListView
        {
            get { return imageListView; }
        }
        /// <summary>
        /// Gets the Current Context Menu when user rights click on the image View list.
        /// </summary>
        public ContextMenu ImageListRightMenu
        {
            get
            {
                return mImageListRightMenu;
            }
        }
        MenuItem mMoveMenuItem;
        /// <summary>
        /// Gets the current search text box.
        /// </summary>
        public TextBox SearchTextBox
        {
            get;
            private set;
        }
        /// <summary>
        /// Gets the Current Owner form.
        /// </summary>
        protected WPFBaseForm OwnerForm
        {
            get
            {
                return mOwnerForm;
            }
        }
        bool suspendRefresh = false;
        /// <summary>
        /// Starts true and can be changed from outside only through the write-only
        /// SuspendEditBuckect.
        /// </summary>
        bool suspendEditBuckect = true;
        /// <summary>
        /// Empty means no target size, so SetWallpaper keeps the edited image's own size.
        /// </summary>
        System.Drawing.Size mWallpaperSize = System.Drawing.Size.Empty;
        public bool SuspendEditBuckect
        {
            set
            {
                suspendEditBuckect = value;
            }
        }
        public event EventHandler AddBuckect;
        public event EventHandler<BucketEditEventArgs> EditBuckect;
        /// <summary>
        /// Gets the current sync to device button.
        /// </summary>
        public Button SyncButton
        {
            get
            {
                return btnSyncToPhone;
            }
        }
        public System.Drawing.Size WallpaperSize
        {
            set
            {
                mWallpaperSize = value;
            }
        }
        public PhotoControl()
        {
            InitializeComponent();

            imageListView.ListView.SetValue(SelectionHelper.EnableSelectionProperty, true);

            mImageLoader = new ImageLoader(imageListView);
            mImageLoader.LoadingItem += ImageLoader_LoadingItem;
            mImageLoader.LoadItemComplete += ImageLoader_LoadItemComplete;
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            DeletePhotoList();
        }

        private void btnView_Click(object sender, RoutedEventArgs e)
        {
            ViewPhotoList();
        }

        private void imageListView_MouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            ViewPhotoList();
        }

        void ReloadData()
        {
            LoadData();
        }

        private IApplication mApplication;
        private LanguageService mLanguageService;
        private IPhotoProvider mPhotoProvider;

        /// <summary>
        /// application hands in the phone's photos and the language; then the albums load.
        /// </summary>
        public void Initialize(IApplication application)
        {
            // The provider has to be set before LoadData, which returns early while it is null,
            // and the owner form is looked up before any dialog uses it as Owner.
            mApplication = application;
            mPhotoProvider = mApplication.GetProvider<IPhotoProvider>();
            mLanguageService = mApplication.GetService<LanguageService>();
            mLanguageService.LanguageChanged += delegate { SetInterface(); };
            SetInterface();
            mOwnerForm = WPFBaseForm.FindOwnerForm(this);
            LoadData();
        }

        private string SelectedAlbum
        {
            // Assumes each album item's Content is a string, as LoadData creates them.
            get { return groupTree.SelectedItem == null ? null : (string)groupTree.SelectedItem.Content; }
        }

        private List<string> SelectedPhotos
        {
            // ToList copies the paths, so callers can clear or reload the list while still walking
            // this result.
            get { return imageListView.ListView.SelectedItems.Cast<Image>().Select(i => (string)i.Tag).ToList(); }
        }

        /// <summary>
        /// The albums (the selected one stays selected while it exists, else the first is), then its photos.
        /// </summary>
        void LoadData()
        {
            // Does nothing before Initialize has set the provider or while suspendRefresh is set.
            if (mPhotoProvider == null || suspendRefresh) return;
            // Read before Groups.Clear drops the selection. Example: with albums A, B and C and B
            // selected, B is selected again after the reload if the provider still lists it,
            // otherwise A is.
            string selected = SelectedAlbum;
            groupTree.Groups.Clear();
            WPFGroup group = new WPFGroup { Header = global::Language.Resources.Photo_Albums };
            groupTree.Groups.Add(group);
            foreach (string album in mPhotoProvider.GetAlbums())
                group.Items.Add(new WPFGroupItem { Content = album });
            WPFGroupItem item = group.Items.FirstOrDefault(i => (string)i.Content == selected) ?? group.Items.FirstOrDefault();
            // This only marks the album selected; with no album at all the old photos are cleared
            // so none from a vanished album remain.
            if (item != null)
                item.IsSelected = true;
            else
                imageListView.ListView.Items.Clear();
        }

        /// <summary>
        /// The selected album's photos as thumbnails, loaded by the ImageLoader.
        /// </summary>
        private void LoadPhotos()
        {
            // Clearing comes first, so with no album selected the list ends up empty.
            imageListView.ListView.Items.Clear();
            if (SelectedAlbum == null) return;
            foreach (string photo in mPhotoProvider.GetPhotos(SelectedAlbum))
                imageListView.ListView.Items.Add(new Image { Tag = photo, Width = 96, Height = 96, Margin = new Thickness(4), ToolTip = Path.GetFileName(photo) });
            mImageLoader.Load();
        }

        private void ImageLoader_LoadingItem(object sender, LoadItemEventArgs e)
        {
            // Every list item must be an Image whose Tag is a path string, as LoadPhotos creates
            // them.
            e.ImagePath = (string)((Image)e.Item).Tag;
        }

        private void ImageLoader_LoadItemComplete(object sender, ImageItemEventArgs e)
        {
            ((Image)e.Item).Source = e.Image;
        }

        /// <summary>
        /// Shows the photos whose names hold the search text.
        /// </summary>
        private void Filter()
        {
            // SearchTextBox must be set before this runs. A null or empty text removes the filter;
            // otherwise the match is case-insensitive and checks the file name only. Example: Tag
            // "/DCIM/beach/sun.jpg" matches "SUN" but not "beach".
            string text = SearchTextBox.Text;
            imageListView.ListView.Items.Filter = string.IsNullOrEmpty(text) ? null : new Predicate<object>(o =>
                Path.GetFileName((string)((Image)o).Tag).IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0);
        }

        private void AddPhotoList()
        {
            // Needs an album to add into; multi-select lets several files go in one pass, and the
            // list is rebuilt once at the end.
            if (SelectedAlbum == null) return;
            Microsoft.Win32.OpenFileDialog dialog = new Microsoft.Win32.OpenFileDialog { Multiselect = true, Filter = "Image|*.jpg;*.jpeg;*.png;*.bmp;*.gif" };
            if (dialog.ShowDialog() != true) return;
            foreach (string file in dialog.FileNames)
                mPhotoProvider.AddPhoto(SelectedAlbum, file);
            LoadPhotos();
        }

        private void DeletePhotoList()
        {
            List<string> photos = SelectedPhotos;
            // With nothing selected, no confirmation is shown; any answer but Yes cancels.
            if (photos.Count == 0 || MessageBox.Show(global::Language.Resources.Photo_DeleteConfirm, string.Empty, MessageBoxButton.YesNo) != MessageBoxResult.Yes) return;
            foreach (string photo in photos)
                mPhotoProvider.DeletePhoto(photo);
            LoadPhotos();
        }

        /// <summary>
        /// The album's photos in a PhotoScanner window, from the selected one on; a photo deleted
        /// there is deleted from the phone.
        /// </summary>
        private void ViewPhotoList()
        {
            // The paths come from the items in the list now; SelectedIndex is -1 when nothing is
            // selected, so Math.Max starts the scanner at the first photo.
            List<string> photos = imageListView.ListView.Items.Cast<Image>().Select(i => (string)i.Tag).ToList();
            if (photos.Count == 0) return;
            Photo.PhotoScanner scanner = new Photo.PhotoScanner();
            Window window = new Window { Content = scanner, Width = 800, Height = 600, Owner = OwnerForm, WindowStartupLocation = WindowStartupLocation.CenterOwner };
            bool deleted = false;
            // Each delete in the scanner removes its current photo from the phone at once; the
            // flag lets the close handler reload the list only when something was deleted.
            scanner.Deleted += delegate { mPhotoProvider.DeletePhoto(scanner.CurrentPhoto); deleted = true; };
            // Closing the scanner closes its host window, whose Closed handler then disposes the
            // scanner.
            scanner.Closed += delegate { window.Close(); };
            window.Closed += delegate { scanner.Dispose(); if (deleted) LoadPhotos(); };
            scanner.LoadPhotos(photos, Math.Max(0, imageListView.ListView.SelectedIndex));
            window.ShowDialog();
        }

        /// <summary>
        /// Edits the photo in an ImageEditControl; done gets the result of a finished edit.
        /// </summary>
        private void EditImage(string photo, Action<System.Drawing.Image> done)
        {
            ImageEditControl editor = new ImageEditControl { ImagePath = photo };
            WPFBaseForm form = new WPFBaseForm { Content = editor, Width = 640, Height = 560, Owner = OwnerForm, WindowStartupLocation = WindowStartupLocation.CenterOwner };
            // The form closes before done runs, and done runs only for a completed edit; closing
            // the form any other way never calls it.
            editor.EditComplete += delegate(object sender, EditCompleteEventArgs e)
            {
                form.Close();
                if (e.IsCompleted) done(editor.ResultImage);
            };
            form.ShowDialog();
        }

        private void EditPhoto()
        {
            // Only the first selected photo is edited; with none selected, nothing opens.
            string photo = SelectedPhotos.FirstOrDefault();
            if (photo == null) return;
            EditImage(photo, image =>
            {
                // Overwrites the photo at its own path in the format its extension names, then
                // tells the provider to save that path and reloads.
                image.Save(photo, FormatOf(photo));
                mPhotoProvider.SavePhoto(photo);
                LoadPhotos();
            });
        }

        /// <summary>
        /// The edited photo, at WallpaperSize where that is known, becomes the phone's wallpaper.
        /// </summary>
        private void SetWallpaper()
        {
            string photo = SelectedPhotos.FirstOrDefault();
            if (photo == null) return;
            EditImage(photo, image =>
            {
                // The Bitmap(image, size) constructor scales to exactly that width and height, so
                // the aspect ratio is not kept.
                if (!mWallpaperSize.IsEmpty)
                    image = new System.Drawing.Bitmap(image, mWallpaperSize);
                // One temp file per extension, overwritten each time. Example: "x.jpeg" is saved
                // as wallpaper.jpeg in the temp folder, in JPEG format.
                string file = Path.Combine(Path.GetTempPath(), "wallpaper" + Path.GetExtension(photo));
                image.Save(file, FormatOf(file));
                mPhotoProvider.SetWallpaper(file);
            });
        }

        /// <summary>
        /// The format a file's extension names, as the encoders list theirs (*.JPG, *.PNG, ...); PNG for any other.
        /// </summary>
        private static System.Drawing.Imaging.ImageFormat FormatOf(string file)
        {
            // Example: "a.jpeg" gives "*.JPEG", which the JPEG encoder lists; a name with no
            // extension gives just "*", matches no encoder and falls to PNG.
            System.Drawing.Imaging.ImageCodecInfo codec = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders().FirstOrDefault(c => c.FilenameExtension.Split(';').Contains("*" + Path.GetExtension(file).ToUpperInvariant()));
            return codec == null ? System.Drawing.Imaging.ImageFormat.Png : new System.Drawing.Imaging.ImageFormat(codec.FormatID);
        }

        private void ExportPhotoList()
        {
            List<string> photos = SelectedPhotos;
            if (photos.Count == 0) return;
            System.Windows.Forms.FolderBrowserDialog dialog = new System.Windows.Forms.FolderBrowserDialog();
            if (dialog.ShowDialog() != System.Windows.Forms.DialogResult.OK) return;
            // Overwrite is true, so a file with the same name in the chosen folder is replaced.
            foreach (string photo in photos)
                File.Copy(photo, Path.Combine(dialog.SelectedPath, Path.GetFileName(photo)), true);
        }

        /// <summary>
        /// Before the menu opens, Move lists the other albums.
        /// </summary>
        private void ImageListRightMenu_Opened(object sender, RoutedEventArgs e)
        {
            // Rebuilt on every open so the submenu follows the current albums and selection.
            mMoveMenuItem.Items.Clear();
            foreach (WPFGroupItem album in groupTree.Groups.SelectMany(g => g.Items))
            {
                // The current album is skipped, since moving a photo there would change nothing.
                if (album == groupTree.SelectedItem) continue;
                MenuItem item = new MenuItem { Header = album.Content };
                // Each click reads SelectedPhotos at click time and uses the item's Header as the
                // target album name.
                item.Click += delegate
                {
                    foreach (string photo in SelectedPhotos)
                        mPhotoProvider.MovePhoto(photo, (string)item.Header);
                    LoadPhotos();
                };
                mMoveMenuItem.Items.Add(item);
            }
        }
    }

    /// <summary>
    /// Carries no data, so EditBuckect subscribers get only the sender.
    /// </summary>
    public class BucketEditEventArgs : EventArgs
    {
    }
}
