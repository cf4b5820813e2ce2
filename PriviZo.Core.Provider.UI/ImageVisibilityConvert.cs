/*
 * A one-way WPF value converter that turns a bound image or path into a Visibility.
 */
using System;
using System.Windows.Data;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public partial class ImageVisibilityConvert : IValueConverter
    {
        #region IValueConverter Members

        /// <summary>
        /// Visible when there is an image (or an image path), else collapsed.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Only null and the empty string collapse; any other object, even a string of spaces,
            // counts as present.
            return value == null || value as string == string.Empty ? Visibility.Collapsed : Visibility.Visible;
        }

        /// <summary>
        /// Converting back is unsupported, so bindings using this converter must not write back.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
        #endregion
    }
}
