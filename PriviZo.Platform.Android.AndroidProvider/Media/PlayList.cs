namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    /// <summary>
    /// 播放列表
    /// </summary>
    public class PlayList
    {
    }
}
