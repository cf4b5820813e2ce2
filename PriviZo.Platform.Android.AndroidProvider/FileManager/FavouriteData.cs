/*
 * Serialization helpers for the file manager. PathItem writes only its display text and path.
 * PathItemBinder maps any type named PathItem, from any assembly, onto the current PathItem, so
 * saved lists from the older layout still load.
 */
namespace PriviZo.Platform.Android.AndroidProvider.FileManager
{
    using System;
    using System.Collections;
    using System.Runtime.Serialization;

    [Serializable()]
    public partial class Favourite
    {
        public IEnumerator GetEnumerator()
        {
            return favourite.GetEnumerator();
        }
    }

    public partial class PathItem
    {
        /// <summary>
        /// 只写两个成员，反序列化时据此与 1.0 版本区分
        /// </summary>
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("mDisplay", mDisplay);
            info.AddValue("mPath", mPath);
        }
    }

    public partial class PathItemBinder
    {
        /// <summary>
        /// 1.0 版本的列表项来自别的程序集：凡名为 PathItem 的类型都读成当前的 PathItem
        /// </summary>
        public override Type BindToType(string assemblyName, string typeName)
        {
            // Both "PathItem" and "Old.Space.PathItem" bind here; "MyPathItem" does not, because
            // the dot is required.
            if (typeName == "PathItem" || typeName.EndsWith(".PathItem"))
                return typeof(PathItem);
            // Other types resolve by their assembly-qualified name; Type.GetType returns null when
            // it cannot find one.
            return Type.GetType(typeName + ", " + assemblyName);
        }
    }
}
