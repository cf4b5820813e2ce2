/*
 * One name/value row from a phone settings table, carried over the channel as two strings, name
 * first. FromStream and ToStream must keep that order together.
 */
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider.Settings
{
    /// <summary>
    /// 一项手机设置（名称与值）
    /// </summary>
    public class BaseSettingInfo : IStreamData
    {
        /// <summary>
        /// Columns that QueryAllBaseSetting requests from both the system and the secure table.
        /// </summary>
        public static readonly string[] COLUMNS = { "name", "value" };

        private string name = string.Empty;
        private string value = string.Empty;

        public string Name
        {
            get { return name; }
        }

        public string Value
        {
            get { return value; }
        }

        public void ToStream(ByteWriter writer)
        {
            writer.Write(name);
            writer.Write(value);
        }

        public void FromStream(ByteReader reader)
        {
            name = reader.ReadString();
            value = reader.ReadString();
        }
    }
}
