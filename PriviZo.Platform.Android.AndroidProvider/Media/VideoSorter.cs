/*
 * Comparer for Video with a static Instance that returns a field declared here without an
 * initializer.
 */
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    public partial class VideoSorter : System.Collections.Generic.IComparer<Video>
    {
        private static VideoSorter instance;

        public static VideoSorter Instance
        {
            get { return instance; }
        }
    }
}
