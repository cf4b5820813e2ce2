using System;
using System.Windows.Data;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
    public partial class ImageVisibilityConvert : IValueConverter
    {
        #region IValueConverter Members

        /// <summary>
        /// Converting back is not supported; this converter only works one way, value to
        /// Visibility.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
        #endregion
    }
}
