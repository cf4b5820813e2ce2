/*
 * Holds one browser bookmark as a record sent over the Android channel. FromStream reads and
 * ToStream writes the same four fields in the same order (id, title, url, folder), so a change to
 * one method must be made in the other too.
 */
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider.Bookmark
{
    /// <summary>
    /// 浏览器书签；Folder 为空的在系统收藏夹里
    /// </summary>
    public class BookMarksInfo : IStreamData
    {
        /// <summary>
        /// Column names sent with the query, in the same order FromStream reads the fields.
        /// </summary>
        public static readonly string[] COLUMNS = { "_id", "title", "url", "folder" };

        private int id;
        private string title = string.Empty;
        private string url = string.Empty;
        /// <summary>
        /// Empty when the bookmark has no folder; GetBookMarks then files it under the system
        /// favourites name.
        /// </summary>
        private string folder = string.Empty;

        public string Title { get { return title; } }
        public string Folder { get { return folder; } }

        public void ToStream(ByteWriter writer)
        {
            writer.Write(id);
            writer.Write(title);
            writer.Write(url);
            writer.Write(folder);
        }

        public void FromStream(ByteReader reader)
        {
            id = reader.ReadInt32();
            title = reader.ReadString();
            url = reader.ReadString();
            folder = reader.ReadString();
        }
    }
}
