/*
 * Formats a number as a percentage string for one-way bindings; Instance is a shared converter for
 * use from code or x:Static.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using System.Windows.Media.Effects;

namespace PriviZo.Core.Provider.UI
{
    [ValueConversion(typeof(double), typeof(string))]
    public partial class ProgressConverter : IValueConverter
    {
        public static ProgressConverter Instance = new ProgressConverter();

        #region IValueConverter Members

        /// <summary>
        /// The percent done as text: 45.25 gives "45.3%".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Whole values drop the decimal, so 100 gives "100%". Null converts to 0 and gives
            // "0%". The culture supplies the decimal separator, and a non-numeric string throws.
            return string.Format(culture, "{0:0.#}%", System.Convert.ToDouble(value, culture));
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Any two-way binding that uses this converter throws when the target writes back.
            throw new NotSupportedException("ConvertBack not supported");
        }

        #endregion
    }
}
