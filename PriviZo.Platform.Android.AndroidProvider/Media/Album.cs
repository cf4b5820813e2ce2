namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    /// <summary>
    /// 专辑：标题和封面来自 Voice.Album
    /// </summary>
    public class Album : PriviZo.Platform.Android.AndroidProvider.Voice.Album
    {
    }
}
