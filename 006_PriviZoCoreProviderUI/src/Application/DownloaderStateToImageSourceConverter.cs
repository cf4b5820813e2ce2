using System.Windows.Data;
using DownloaderClient;
using PriviZo.Core.UI;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.UI.Application
{
    public partial class DownloaderStateToImageSourceConverter : IValueConverter
    {
        /// <summary>
        /// Shared instance for use from XAML through x:Static.
        /// </summary>
        public static DownloaderStateToImageSourceConverter Instance = new DownloaderStateToImageSourceConverter();
    }
}
