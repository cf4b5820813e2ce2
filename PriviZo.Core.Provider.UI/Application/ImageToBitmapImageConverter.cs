/*
 * Turns a System.Drawing Image into a frozen WPF BitmapImage for one-way bindings. It saves the
 * image as PNG into memory, then decodes that stream.
 */
using System;
using System.Globalization;
using System.IO;
using System.Windows.Data;
using System.Drawing;
using System.Windows.Media.Imaging;

namespace PriviZo.Core.Provider.UI.Application
{
    [ValueConversion(typeof(Image), typeof(System.Windows.Media.Imaging.BitmapImage))]
    public partial class ImageToBitmapImageConverter : IValueConverter
    {
        /// <summary>
        /// Shared instance for x:Static. It converts a System.Drawing Image into a WPF BitmapImage.
        /// </summary>
        public static ImageToBitmapImageConverter Instance = new ImageToBitmapImageConverter();

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            Image image = value as Image;
            // Null, or any value that is not an Image, gives no bitmap.
            if (image == null)
                return null;
            MemoryStream stream = new MemoryStream();
            image.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
            // Save leaves the position at the end, so without the rewind the decoder would read no
            // data.
            stream.Position = 0;
            BitmapImage bitmap = new BitmapImage();
            bitmap.BeginInit();
            // OnLoad decodes the whole stream during EndInit, so the bitmap does not depend on the
            // stream afterwards.
            bitmap.CacheOption = BitmapCacheOption.OnLoad;
            bitmap.StreamSource = stream;
            bitmap.EndInit();
            // Freezing makes the bitmap read-only and usable from threads other than the one that
            // created it.
            bitmap.Freeze();
            return bitmap;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
