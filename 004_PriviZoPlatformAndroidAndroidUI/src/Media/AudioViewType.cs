using System.Windows;
using System.Windows.Controls;
using PriviZo.Platform.Android.Provider.Calendar;
using PriviZo.Platform.Android.Provider.Media;
using WPFUILib;
using PriviZo.Platform.Android.UI.Widgets;
using System.Windows.Resources;
using PriviZo.Platform.OS.Net;


namespace PriviZo.Platform.Android.AndroidUI.Media
{
    /// <summary>
    /// Ways the audio library can be browsed: grouped by album, grouped by artist, or every track
    /// together.
    /// </summary>
    public enum AudioViewType
    {
        Album,
        Artist,
        All
    }
}
