// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;
using System.IO;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace WPFUILib
{
    /// <summary>Loads the image of each item shown in an ImageListView.</summary>
    public class ImageLoader
    {
        private readonly ImageListView mView;

        public ImageLoader(ImageListView view)
        {
            mView = view;
        }

        public event EventHandler<LoadItemEventArgs> LoadingItem;
        public event EventHandler<ImageItemEventArgs> LoadItemComplete;
        public event EventHandler LoadComplete;

        /// <summary>For each item: LoadingItem names its file, the image is read, LoadItemComplete hands it on.</summary>
        public void Load()
        {
            foreach (object item in mView.ListView.Items)
            {
                LoadItemEventArgs loading = new LoadItemEventArgs(item);
                LoadingItem?.Invoke(this, loading);
                ImageSource image = null;
                if (!string.IsNullOrEmpty(loading.ImagePath) && File.Exists(loading.ImagePath))
                {
                    BitmapImage bitmap = new BitmapImage();
                    bitmap.BeginInit();
                    bitmap.CacheOption = BitmapCacheOption.OnLoad;
                    bitmap.UriSource = new Uri(Path.GetFullPath(loading.ImagePath));
                    bitmap.EndInit();
                    bitmap.Freeze();
                    image = bitmap;
                }
                LoadItemComplete?.Invoke(this, new ImageItemEventArgs(item, image));
            }
            LoadComplete?.Invoke(this, EventArgs.Empty);
        }
    }
}
