using System.Globalization;
using System.Windows;
using System.Windows.Media;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// The icons of the application and resource lists, drawn from a symbol character (the suite ships
    /// no icon files).
    /// </summary>
    internal static class GlyphImage
    {
        public static ImageSource Get(string glyph)
        {
            FormattedText text = new FormattedText(glyph, CultureInfo.InvariantCulture, FlowDirection.LeftToRight,
                new Typeface("Segoe UI Symbol"), 16, Brushes.DimGray, 1.0);
            DrawingImage image = new DrawingImage(new GeometryDrawing(Brushes.DimGray, null, text.BuildGeometry(new Point())));
            image.Freeze();
            return image;
        }
    }
}
