/*
 * Each static constructor creates its shared instance before first use. Comparisons follow the
 * current culture, so the order can vary between cultures.
 */
using System;

namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    // The four sorters order by name, ignoring case; Instance is the one shared sorter of each.

    public partial class AlbumSorter
    {
        static AlbumSorter() { instance = new AlbumSorter(); }

        public int Compare(Album x, Album y)
        {
            // "abba" and "ABBA" compare as equal. A null Title sorts before any string, but a null
            // Album throws.
            return string.Compare(x.Title, y.Title, StringComparison.CurrentCultureIgnoreCase);
        }
    }

    public partial class ArtistSorter
    {
        static ArtistSorter() { instance = new ArtistSorter(); }

        public int Compare(Artist x, Artist y)
        {
            return string.Compare(x.Name, y.Name, StringComparison.CurrentCultureIgnoreCase);
        }
    }

    public partial class VideoSorter
    {
        static VideoSorter() { instance = new VideoSorter(); }

        public int Compare(Video x, Video y)
        {
            return string.Compare(x.Title, y.Title, StringComparison.CurrentCultureIgnoreCase);
        }
    }

    public partial class TrackSorter
    {
        static TrackSorter() { instance = new TrackSorter(); }

        public int Compare(Track x, Track y)
        {
            return string.Compare(x.Title, y.Title, StringComparison.CurrentCultureIgnoreCase);
        }
    }
}
