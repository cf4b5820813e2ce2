/*
 * Maps a ResourceFolderType to a glyph image for tree icons. A value of any other type gives null,
 * meaning no icon.
 */
using System;
using System.Windows;
using System.Windows.Data;


using System.Windows.Controls;
namespace PriviZo.Core.Provider.UI.MyResource
{
    public partial class ResourceTreeIconConverter : IValueConverter
    {

        #region IValueConverter Members

        /// <summary>
        /// A ResourceFolderType as its icon: root, document, computer, disk, folder.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (!(value is ResourceFolderType))
                return null;
            // The enum's integer value is the index into the five-character string, one character
            // for each type, so 0 takes the first. Only values 0 to 4 have a glyph.
            return GlyphImage.Get("\u2302\u25A4\u25A3\u25C9\u25B0".Substring((int)value, 1));
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Only one-way bindings are supported.
            throw new NotSupportedException("ConvertBack not supported");
        }

       
      
        #endregion
    
    }
}
