namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    /// <summary>
    /// 歌手
    /// </summary>
    public class Artist
    {
        int id;
        string name = string.Empty;

        public int Id
        {
            get { return id; }
            set { id = value; }
        }

        public string Name
        {
            get { return name; }
            set { name = value; }
        }
    }
}
