/*
 * Binding converter that shows a CallerLocation as its province and city joined by a space; the
 * static Instance can be shared by bindings, and conversion only goes one way.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using PriviZo.Core.Provider.CallRecord;

namespace PriviZo.Core.Provider.UI
{
    public partial class LocationToStringConverter : IValueConverter
    {
        public static LocationToStringConverter Instance = new LocationToStringConverter();

        /// <summary>
        /// A CallerLocation as "Province City".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Anything that is not a CallerLocation, null included, gives an empty string.
            CallerLocation location = value as CallerLocation;
            if (location == null)
                return string.Empty;
            // Trim drops the joining space when a part is missing: Province "North" with a null
            // City gives "North " and then "North".
            return (location.Province + " " + location.City).Trim();
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
