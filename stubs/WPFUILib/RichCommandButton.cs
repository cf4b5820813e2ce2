// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace WPFUILib
{
    /// <summary>A tool-bar button: a click raises Click, then Command.</summary>
    public class RichCommandButton : ContentControl
    {
        public event RoutedEventHandler Click;
        public event EventHandler<RichCommandButtonEventArgs> Command;

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            if (!IsEnabled) return;
            Click?.Invoke(this, new RoutedEventArgs());
            Command?.Invoke(this, new RichCommandButtonEventArgs());
        }
    }
}
