/*
 * Holds read-only image details: size, display name, MIME type and title. The only constructor is
 * private, so only code inside the class can create instances, and no setters exist.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Photo
{
    public class ImageInfo
    {
        int mSize;
        string mDisplayName;
        string mMimeType;
        string mTitle;

        private ImageInfo()
        {
        }

        public int Size
        {
            get { return mSize;     }
        }

        public string DisplayName
        {
            get { return mDisplayName; }
        }

        public string MimeType
        {
            get{ return mMimeType; }
        }

        public string Title
        {
            get { return mTitle;   }
        }
    }
}
