/*
 * Stores an album key and an image path, both set together through the constructor.
 */
namespace PriviZo.Platform.Android.AndroidUI.Media
{
    public class MediaEntityReporter
    {
        private string _albumKey;
        private string _imagePath;

        public string AlbumKey
        {
            set { _albumKey = value; }
        }

        public string ImagePath
        {
            set { _imagePath = value; }
        }

        public MediaEntityReporter(string albumKey, string imgPath)
        {
                // Assigns through the write-only setters without any checks, so null values are
                // stored as given.
                AlbumKey = albumKey;
                ImagePath = imgPath;
        }
    }
}
