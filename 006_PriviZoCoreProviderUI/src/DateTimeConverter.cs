using System;
using System.Globalization;
using System.Windows.Data;
using System.Runtime.CompilerServices;

namespace PriviZo.Core.Provider.UI
{
    public partial class DateTimeConverter : IValueConverter
    {
      
        /// <summary>
        /// Static and shared by every converter instance; null until it is assigned.
        /// </summary>
        public static string[] weekDays;

        /// <summary>
        /// One-way only; this throws if it is used in a TwoWay binding.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
