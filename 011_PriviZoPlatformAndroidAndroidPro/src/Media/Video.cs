namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    /// <summary>
    /// 视频
    /// </summary>
    public class Video
    {
        int id;
        string title = string.Empty;

        public int Id
        {
            get { return id; }
            set { id = value; }
        }

        public string Title
        {
            get { return title; }
            set { title = value; }
        }
    }
}
