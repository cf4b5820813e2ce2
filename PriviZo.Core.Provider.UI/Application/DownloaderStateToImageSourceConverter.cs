/*
 * Turns a DownloadState into an icon for one-way WPF bindings. Each known state passes a fixed
 * character to GlyphImage.Get and returns its result, and any other value yields null.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using PriviZo.Core.RemotingIpc;

namespace PriviZo.Core.Provider.UI.Application
{
    public partial class DownloaderStateToImageSourceConverter : IValueConverter
    {
        /// <summary>
        /// Shared instance for use from XAML through x:Static.
        /// </summary>
        public static DownloaderStateToImageSourceConverter Instance = new DownloaderStateToImageSourceConverter();

        /// <summary>
        /// A download's state as its icon: waiting, connecting, downloading, paused, completed, error.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A null or non-DownloadState value is treated as Unknown, so it reaches the default
            // branch.
            switch (value is DownloadState ? (DownloadState)value : DownloadState.Unknown)
            {
                case DownloadState.Waitinging: return GlyphImage.Get("\u231B");
                case DownloadState.Connecting: return GlyphImage.Get("\u21C4");
                case DownloadState.Downloading: return GlyphImage.Get("\u21E9");
                case DownloadState.Paused: return GlyphImage.Get("\u2016");
                case DownloadState.Completed: return GlyphImage.Get("\u2714");
                case DownloadState.Error: return GlyphImage.Get("\u2716");
                // Unknown and any state not listed above give null, so the bound image shows
                // nothing.
                default: return null;
            }
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // A two-way binding that writes back through this converter throws here.
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
