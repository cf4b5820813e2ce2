using System;
using System.Windows.Data;
using System.Windows;

namespace PriviZo.Core.Provider.UI
{
  /// <summary>
  /// Represents a converter that can convert a <see cref="Int32"/> to a <see cref="String"/> value.
  /// </summary>
  [ValueConversion( typeof( int ), typeof( String ) )]
  public partial class DurationConverter : System.Windows.Data.IValueConverter
  {
    /// <summary>
    /// Shared instance so XAML can reference the converter statically.
    /// </summary>
    public static DurationConverter Instance = new DurationConverter();

    /// <summary>
    /// Seconds as "m:ss", or "h:mm:ss" from an hour on.
    /// </summary>
    public object Convert( object value, Type targetType, object parameter, System.Globalization.CultureInfo culture )
    {
      TimeSpan span = TimeSpan.FromSeconds( value is int ? (int)value : 0 );
      return span.TotalHours >= 1 ? string.Format( "{0}:{1:mm\\:ss}", (int)span.TotalHours, span ) : span.ToString( "m\\:ss" );
    }

    /// <summary>
    /// This method is not supported and will trough an exception.
    /// </summary>
    public object ConvertBack( object value, Type targetType, object parameter, System.Globalization.CultureInfo culture )
    {
      // Only one-way bindings are supported; a TwoWay binding throws when the target pushes a
      // value back.
      throw new NotSupportedException( "ConvertBack not supported" );
    }
  }
}
