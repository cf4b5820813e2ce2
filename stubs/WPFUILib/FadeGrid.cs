// Stand-in for the maker's WPFUILib control library (not served by any registry): only the members the suite calls.
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

namespace WPFUILib
{
    /// <summary>A Grid that fades in each time it becomes visible.</summary>
    public class FadeGrid : Grid
    {
        public FadeGrid()
        {
            IsVisibleChanged += (s, e) =>
            {
                if ((bool)e.NewValue)
                    BeginAnimation(OpacityProperty, new DoubleAnimation(0, 1, TimeSpan.FromMilliseconds(300)));
            };
        }
    }
}
