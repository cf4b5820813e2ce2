/*
 * Comparer for Artist with a static Instance that returns a field declared here without an
 * initializer.
 */
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    public partial class ArtistSorter : System.Collections.Generic.IComparer<Artist>
    {
        private static ArtistSorter instance;

        public static ArtistSorter Instance
        {
            get { return instance; }
        }
    }
}
