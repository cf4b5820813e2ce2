// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;
using System.Windows.Media;

namespace WPFUILib
{
    public class ImageItemEventArgs : EventArgs
    {
        public ImageItemEventArgs(object item, ImageSource image)
        {
            Item = item;
            Image = image;
        }

        public object Item { get; private set; }

        /// <summary>The loaded image, or null when the item had no readable image file.</summary>
        public ImageSource Image { get; private set; }
    }
}
