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
    }
}
