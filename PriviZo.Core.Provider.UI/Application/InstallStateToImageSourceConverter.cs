/*
 * Turns a bound install state into an icon image for WPF bindings, and converts one way only. Only
 * the boxed value true counts as installed, so null, false or a value of any other type gets the
 * other glyph.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI.Application
{
	/// <summary>
	/// InstallStateToImageSourceConverter
	/// </summary>
	public partial class InstallStateToImageSourceConverter : IValueConverter
	{
    /// <summary>
    /// A shared instance, so code can use the converter without creating one.
    /// </summary>
    public static InstallStateToImageSourceConverter Instance = new InstallStateToImageSourceConverter();

    /// <summary>
    /// True (installed) gives a check mark, false a download arrow.
    /// </summary>
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        return GlyphImage.Get(true.Equals(value) ? "\u2714" : "\u21E9");
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
        throw new NotSupportedException("ConvertBack not supported");
    }
	}
}
