/*
 * Declares two desktop members: one taking a WPF FrameworkElement, one parameterless.
 */
using System.Windows;

namespace PriviZo.Core.Framework
{
    public interface IDeskTop
    {
        void ShowDialogUI(FrameworkElement dialogForm);

        void CloseDialogForm();
    }
}
