using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using PriviZo.Core.Provider.Datastore.Kind.DataObject;

namespace PriviZo.Core.Provider.UI
{
    public partial class SMSOwnerValueConverter : IValueConverter
    {
      
     

        /// <summary>
        /// One-way converter; a TwoWay binding on it throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException("ConvertBack not supported");
        }
    }
}
