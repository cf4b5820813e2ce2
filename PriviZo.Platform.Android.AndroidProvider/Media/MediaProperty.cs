/*
 * Holds a media item's title, album, artist and art strings, each set through a set-only property
 * that nothing here reads.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    public class MediaProperty
    {
        string title;
        string album;
        string artist;
        string art;

        public string Art
        {
            set { art = value; }
        }

        public string Artist
        {
            set { artist = value; }
        }

        public string Album
        {
            set { album = value; }
        }

        public string Title
        {
            set { title = value; }
        }
    }
}
