/*
 * Formats a note's time for the list: the short time for notes from today and the short date
 * otherwise, in the binding's culture.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using PriviZo.Core.Provider.Organizer;

namespace PriviZo.Core.Provider.UI.Notes
{
    public partial class NoteTimeConverter : IValueConverter
    {
        #region IValueConverter Members

        /// <summary>
        /// A note's time: the time of day for today's notes, else the date.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The binding must supply a DateTime; unboxing null or another type throws.
            DateTime time = (DateTime)value;
            // "t" and "d" are the standard short time and short date patterns; in en-US, 14:05
            // today shows as "2:05 PM". Today is the local date, and the value's Kind is not
            // checked.
            return time.ToString(time.Date == DateTime.Today ? "t" : "d", culture);
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotImplementedException();
        }
        #endregion
    }
}
