using System;
using System.Globalization; 
using System.Windows;
using System.Windows.Data;


namespace PriviZo.Core.Provider.UI
{
    [ValueConversion(typeof(double), typeof(String))] 
    public partial class RateConverter : IValueConverter
    {

        #region IValueConverter Members
          
        /// <summary>
        /// Shared instance so code and XAML can use one converter without creating new ones.
        /// </summary>
        public static RateConverter Instance = new RateConverter(); //单例模式
  
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Display only; a binding that writes back through this converter throws.
            throw new NotSupportedException("ConvertBack not supported");    
        }

        #endregion
    }
}
