using System;
using System.Globalization;
using System.Windows.Data;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI.Bookmark
{
  /// <summary>
  /// A tree node's icon from its NodeType: a folder (0) or a page (a bookmark).
  /// </summary>
  public partial class ImageConverter : IValueConverter
  {
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
      bool folder = (int)value == 0;
      Geometry shape = Geometry.Parse(folder ? "M0,3 L6,3 8,5 16,5 16,14 0,14Z" : "M3,0 L10,0 13,3 13,16 3,16Z");
      return new DrawingImage(new GeometryDrawing(folder ? Brushes.Khaki : Brushes.White, new Pen(Brushes.Gray, 1), shape));
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
      throw new NotSupportedException();
    }
  }
}
