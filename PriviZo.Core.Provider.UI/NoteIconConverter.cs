/*
 * Draws a small note icon in code: a 12×16 page outline, with ruled lines added when the bound
 * value is a non-empty string. Null or a non-string gives the blank page.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using System.Windows.Media;


namespace PriviZo.Core.Provider.UI
{
    public partial class NoteIconConverter : IValueConverter
    {

        #region IValueConverter Members

        /// <summary>
        /// A note's icon from its text: a page, with lines when the note holds text.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            GeometryGroup page = new GeometryGroup();
            // The page spans x 2 to 14 and y 0 to 16, inside a 16-unit square.
            page.Children.Add(new RectangleGeometry(new Rect(2, 0, 12, 16)));
            // The loop draws lines at y = 4, 7, 10 and 13 and stops at 16. That makes four lines,
            // each from x 4 to 12, inside the page's edges.
            if (!string.IsNullOrEmpty(value as string))
                for (int y = 4; y < 14; y += 3)
                    page.Children.Add(new LineGeometry(new Point(4, y), new Point(12, y)));
            // A white fill and a gray one-unit pen are used; each call builds a new image.
            return new DrawingImage(new GeometryDrawing(Brushes.White, new Pen(Brushes.Gray, 1), page));
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        #endregion
    }
}
