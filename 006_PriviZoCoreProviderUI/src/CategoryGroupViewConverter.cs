using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    public partial class CategoryGroupViewConverter : IValueConverter
    {

        #region IValueConverter Members
        
        /// <summary>
        /// One-way converter: any binding that writes back through it throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        #endregion
    }
}
