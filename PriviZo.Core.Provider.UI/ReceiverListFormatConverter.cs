/*
 * Builds the receiver text for an SMS: each contact shows its name, or its number when the name is
 * empty, joined with "; ". A value that is not a sequence of Contact gives an empty string.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using System.Collections.Generic;
using System.Linq;


namespace PriviZo.Core.Provider.UI
{
    public partial class ReceiverListFormatConverter : IValueConverter
    {

        #region IValueConverter Members


        /// <summary>
        /// The receivers (contacts) as "Name; Name; Number".
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            IEnumerable<Contact> contacts = value as IEnumerable<Contact>;
            if (contacts == null)
                return string.Empty;
            // For example, a contact named "Home" and one with an empty name and number "555" give
            // "Home; 555"; an empty list gives "".
            return string.Join("; ", contacts.Select(c => string.IsNullOrEmpty(c.Name) ? c.Number : c.Name));
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Only one-way bindings are supported.
            throw new NotImplementedException();
        }

        #endregion
    }
}
