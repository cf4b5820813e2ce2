/*
 * Enums that name device media folders and window show modes.
 */
namespace PriviZo.Platform.WM.WMProvider.FileManager
{
    public enum FolderType
    {
        MyPhoto = 0,
        MyRingstone = 1,
        MyTheme = 2,
        MyMedia = 3,
        MyEbook = 4,
        MyDocument = 5,
        MyWallpaper = 6
    }

    /// <summary>
    /// The values skip numbers, and a skipped number has no member.
    /// </summary>
    public enum ShowMode
    {
        SW_HIDE = 0,
        SW_SHOWNORMAL = 1,
        SW_SHOWNOACTIVATE = 4,
        SW_SHOW = 5,
        SW_MINIMIZE = 6,
        SW_SHOWNA = 8,
        SW_SHOWMAXIMIZED = 11,
        SW_MAXIMIZE = 12,
        SW_RESTORE = 13
    }
}
