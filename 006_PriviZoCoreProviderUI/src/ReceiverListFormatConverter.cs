using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using PriviZo.Core.Provider;


namespace PriviZo.Core.Provider.UI
{
    public partial class ReceiverListFormatConverter : IValueConverter
    {

        #region IValueConverter Members


        /// <summary>
        /// One-way converter: writing a receiver list back through it throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        #endregion
    }
}
