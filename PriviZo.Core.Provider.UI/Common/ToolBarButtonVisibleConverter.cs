/*
 * Maps a bool to Visibility and back. Only true shows the button, and only Visible maps back to
 * true.
 */
using System.Windows.Data;
using System.Windows;
using System.Windows.Controls;
using System;
using System.Globalization;

namespace PriviZo.Core.Provider.UI.Common
{
    /// <summary>
    /// A button's visible flag to its Visibility: shown when true, collapsed otherwise.
    /// </summary>
    public partial class ToolBarButtonVisibleConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Null, non-bool values and false all give Collapsed.
            return value is bool && (bool)value ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Hidden and Collapsed both map back to false.
            return value is Visibility && (Visibility)value == Visibility.Visible;
        }
    }
}
