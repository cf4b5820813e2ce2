using System;
using System.Windows.Data;


namespace PriviZo.Core.Provider.UI
{
    public partial class NoteIconConverter : IValueConverter
    {

        #region IValueConverter Members


        /// <summary>
        /// One-way converter: any TwoWay binding that writes back through it throws.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        #endregion
    }
}
