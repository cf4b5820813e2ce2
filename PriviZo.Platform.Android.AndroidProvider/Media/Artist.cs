/*
 * A mutable artist record whose name starts empty; ArtistSorter orders artists by it.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    /// <summary>
    /// 歌手
    /// </summary>
    public class Artist
    {
        string name = string.Empty;

        public string Name
        {
            get { return name; }
            set { name = value; }
        }
    }
}
