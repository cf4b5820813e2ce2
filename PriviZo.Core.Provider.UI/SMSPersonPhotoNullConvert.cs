/*
 * Converts a bound chat-contact photo to an image for display, substituting a shared default image
 * when there is none. ConvertBack is not supported, so bindings must be one-way.
 */
using System;
using System.Windows;
using System.Windows.Data;
using System.Globalization;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 如果不存在聊天人头像，返回默认图片
    /// </summary>
    public partial class SMSPersonPhotoNullConvert : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The `as` cast sends any value that is not an ImageSource to the default image, not
            // only null; a path string or byte array would show the default too.
            return value as ImageSource ?? DefaultPhoto;
        }

        /// <summary>
        /// Static, so every converter instance shares the one default glyph image, created once
        /// when the type is first used.
        /// </summary>
        private static readonly ImageSource DefaultPhoto = GlyphImage.Get("\U0001F464");

        /// <summary>
        /// One-way only; the photo can't be converted back to data.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
