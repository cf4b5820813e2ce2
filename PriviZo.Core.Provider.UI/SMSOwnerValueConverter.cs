using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSOwnerValueConverter : IValueConverter
    {
      
     

        /// <summary>
        /// IsSend to the bubble's side: Right for a message the owner sent, Left for one received.
        /// With the parameter "Left" or "Right", the visibility of that side's arrow.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            HorizontalAlignment side = value is bool && (bool)value ? HorizontalAlignment.Right : HorizontalAlignment.Left;
            if (parameter == null)
                return side;
            return side.ToString() == parameter.ToString() ? Visibility.Visible : Visibility.Collapsed;
        }

        /// <summary>
        /// One-way converter; a TwoWay binding on it throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
