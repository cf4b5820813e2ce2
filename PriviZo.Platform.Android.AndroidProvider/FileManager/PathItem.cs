/*
 * Stores a path with its display text and serializes it through ISerializable. The protected
 * constructor tells stored layouts apart by member count: exactly two members means the mDisplay
 * and mPath names, and any other count means the older layout with Version, Display and Path
 * entries. PathItemBinder, a SerializationBinder, is kept for reading those older lists.
 */
namespace PriviZo.Platform.Android.AndroidProvider.FileManager
{
    using System;
    using System.Runtime.Serialization;
    using System.Text;

    [Serializable()]
    public partial class PathItem : ISerializable
    {
        string mDisplay;
        string mPath;

        public PathItem()
        {
        }

        public PathItem(string path, string display)
        {
           mPath = path;
           mDisplay = display;
        }

        protected PathItem(SerializationInfo info, StreamingContext context)
        {
            // SerializationInfo.GetString throws SerializationException when a named entry is
            // absent, so the stored data must match its branch.
            if (info.MemberCount == 2)
            {
                Display = info.GetString("mDisplay");
                Path = info.GetString("mPath");
            }
            else
            {
                //以下代码用于反序列化 Favourite版本1.0版本的列表
                string version = info.GetString("Version");
                Display = info.GetString("Display");
                Path = info.GetString("Path");
            }
        }

        public string Display
        {
            get { return mDisplay; }
            set { mDisplay = value; }
        }

        public string Path
        {
            get { return mPath; }
            set { mPath = value; }
        }
    }

    //以下代码用于反序列化 Favourite版本1.0版本的列表
    public partial class PathItemBinder : SerializationBinder
    {
        public PathItemBinder()
        {
        }
    } 
    
}
