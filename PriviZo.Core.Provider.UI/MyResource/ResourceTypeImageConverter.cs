/*
 * Maps a file name's extension, compared in lower case, to one of five glyph icons for WPF
 * bindings; it converts one way only.
 */
using System;
using System.Windows.Data;
using System.IO;
namespace PriviZo.Core.Provider.UI.MyResource
{
  public partial class ResourceTypeImageConverter:IValueConverter
  {
    /// <summary>
    /// A resource's file name as the icon of its kind: application, music, picture, video or other.
    /// </summary>
    public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
    {
      // A null value, a name without an extension and an unknown extension all fall to the default
      // glyph. For example, "Song.MP3" gives ".mp3" and the music glyph.
      switch (value == null ? "" : Path.GetExtension(value.ToString()).ToLowerInvariant())
      {
        case ".apk": case ".ipa": case ".sis": case ".sisx": case ".cab": case ".jar": return GlyphImage.Get("\u25A3");
        case ".mp3": case ".wma": case ".wav": case ".amr": case ".mid": return GlyphImage.Get("\u266A");
        case ".jpg": case ".jpeg": case ".png": case ".gif": case ".bmp": return GlyphImage.Get("\u25A8");
        case ".mp4": case ".3gp": case ".avi": case ".wmv": return GlyphImage.Get("\u25B6");
        default: return GlyphImage.Get("\u25A4");
      }
    }

    public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
    {
      throw new NotSupportedException("ConvertBack not supported");
    }
  }
}
