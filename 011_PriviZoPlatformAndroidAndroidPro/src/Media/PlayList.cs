using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.Media
{
    /// <summary>
    /// 播放列表
    /// </summary>
    public class PlayList
    {
        int id;
        string name = string.Empty;
        List<PlayListItem> items = new List<PlayListItem>();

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

        public List<PlayListItem> Items
        {
            get { return items; }
        }

        /// <summary>
        /// 把歌曲加到列表末尾
        /// </summary>
        public PlayListItem Add(Track track)
        {
            PlayListItem item = new PlayListItem(this);
            item.Track = track;
            item.Index = items.Count;
            items.Add(item);
            return item;
        }
    }
}
