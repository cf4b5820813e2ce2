/*
 * Event-argument type built from a WPF list's selection-change arguments; it exposes no members.
 */
using System;
using System.Windows.Controls;

namespace PriviZo.Core.Provider.UI
{
    public class ContactListSelectionChanged:EventArgs
    {
        public ContactListSelectionChanged(SelectionChangedEventArgs e)
        {
        }
    }
}
