/*
 * Comparer for Album with a static Instance that returns a field declared here without an
 * initializer.
 */
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    public partial class AlbumSorter : System.Collections.Generic.IComparer<Album>
    {
        private static AlbumSorter instance;

        public static AlbumSorter Instance
        {
            get { return instance; }
        }
    }
}
