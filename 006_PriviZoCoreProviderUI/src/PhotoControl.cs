using System;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using Framework.Foundation;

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
        /// Starts true, so bucket editing is suspended until a caller sets SuspendEditBuckect to
        /// false.
        /// </summary>
        bool suspendEditBuckect = true;
        /// <summary>
        /// Empty until a caller assigns WallpaperSize; treat an empty size as not yet known.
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
        /// <summary>
        /// The three service fields are cleared before InitializeComponent, so nothing triggered
        /// during XAML loading sees earlier values.
        /// </summary>
        public PhotoControl()
        {
            mApplication = null;
            mLanguageService = null;
            mPhotoProvider = null;
            InitializeComponent();

            // Enables the attached selection behaviour on the inner list view before the loader
            // attaches to it.
            imageListView.ListView.SetValue(SelectionHelper.EnableSelectionProperty, true);

            // The loader is created after InitializeComponent because it needs the imageListView
            // built from XAML.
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
    }

    public class BucketEditEventArgs : EventArgs
    {
    }
}
