using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using PriviZo.Core.Provider.Organizer;
using PriviZo.Core.Device;

namespace PriviZo.Core.Provider.UI.Notes
{
    public partial class NoteTimeConverter : IValueConverter
    {
        #region IValueConverter Members


        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // One-way converter: any binding that writes back through it throws.
            throw new NotImplementedException();
        }
        #endregion
    }
}
