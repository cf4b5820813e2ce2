// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;

namespace WPFUILib
{
    /// <summary>Shows one image and fades in each new one.</summary>
    public class ImageSwitcher : ContentControl
    {
        private readonly Image mImage = new Image { Stretch = Stretch.Uniform };

        public ImageSwitcher()
        {
            Content = mImage;
        }

        public ImageSource Image
        {
            get { return mImage.Source; }
            set
            {
                mImage.Source = value;
                mImage.BeginAnimation(OpacityProperty, new DoubleAnimation(0, 1, TimeSpan.FromMilliseconds(300)));
            }
        }
    }
}
