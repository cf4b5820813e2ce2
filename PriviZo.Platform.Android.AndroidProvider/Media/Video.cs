/*
 * Holds a video's title, starting empty, which VideoSorter compares.
 */
namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    /// <summary>
    /// 视频
    /// </summary>
    public class Video
    {
        string title = string.Empty;

        public string Title
        {
            get { return title; }
            set { title = value; }
        }
    }
}
