/*
 * Turns a grouped list's CollectionViewGroup into header text of its name and item count. Any
 * other value passes through unchanged.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace PriviZo.Core.Provider.UI
{
    public partial class CategoryGroupViewConverter : IValueConverter
    {

        #region IValueConverter Members

        /// <summary>
        /// A group's header: its name and count, as "Games (3)".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            CollectionViewGroup group = value as CollectionViewGroup;
            if (group == null)
                return value;
            // The culture passed in is used to format the name and the count.
            return string.Format(culture, "{0} ({1})", group.Name, group.ItemCount);
        }
        
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Only one-way bindings are supported.
            throw new NotImplementedException();
        }

        #endregion
    }
}
