/*
 * Picks how music is shown: by album, by artist, or all.
 */
namespace PriviZo.Platform.iPhone.iPhoneUI.Media
{
    /// <summary>
    /// 界面音乐展示类型
    /// </summary>
    public enum AudioViewType
    {
        Album = 0,
        Artist = 1,
        All = 2,
    }
}
