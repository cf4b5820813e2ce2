/*
 * Formats a transfer rate given in bytes per second as B/s, KB/s or MB/s. It steps by 1024 and
 * uses the binding's culture for number format.
 */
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
        /// Bytes a second as text: 512 gives "512 B/s", 2048 "2.0 KB/s", 3145728 "3.0 MB/s".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            double rate = System.Convert.ToDouble(value, culture);
            if (rate < 1024)
                return string.Format(culture, "{0:0} B/s", rate);
            if (rate < 1024 * 1024)
                return string.Format(culture, "{0:0.0} KB/s", rate / 1024);
            return string.Format(culture, "{0:0.0} MB/s", rate / 1024 / 1024);
        }
          
        /// <summary>
        /// One shared instance; the converter holds no state, so it can be shared.
        /// </summary>
        public static RateConverter Instance = new RateConverter(); //单例模式
  
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Only one-way bindings are supported.
            throw new NotSupportedException("ConvertBack not supported");    
        }

        #endregion
    }
}
