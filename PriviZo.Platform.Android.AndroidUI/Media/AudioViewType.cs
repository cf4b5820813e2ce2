/*
 * Declares an enum with three values, Album, Artist and All, for choosing an audio view.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Windows.Resources;


namespace PriviZo.Platform.Android.AndroidUI.Media
{
    public enum AudioViewType
    {
        Album,
        Artist,
        All
    }
}
