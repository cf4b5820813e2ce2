// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace WPFUILib
{
    /// <summary>A DatePicker that reports each change of its date as a text change.</summary>
    public class DateTimePicker : DatePicker
    {
        public DateTimePicker()
        {
            SelectedDateChanged += (s, e) =>
                TextChanged?.Invoke(this, new TextChangedEventArgs(TextBoxBase.TextChangedEvent, UndoAction.None));
        }

        public event EventHandler<TextChangedEventArgs> TextChanged;
    }
}
