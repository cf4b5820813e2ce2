/*
 * Picks the glyph image for a download flag. Only a boxed true counts as downloaded, so false,
 * null or any other value gets the other glyph.
 */
using System;
using System.Windows;

using System.Windows.Data;


namespace PriviZo.Core.Provider.UI.MyResource
{
    public partial class DownLoadCompletedImageSourceConverter : IValueConverter
    {
        #region IValueConverter Members

        /// <summary>
        /// True (downloaded) gives a check mark, false a download arrow.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return GlyphImage.Get(true.Equals(value) ? "\u2714" : "\u21E9");
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Only one-way bindings are supported.
            throw new NotImplementedException();
        }
        #endregion
    }
}
