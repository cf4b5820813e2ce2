/*
 * One SMS row carried over the channel. FromStream reads and ToStream writes id, number, body,
 * date, type and the read flag, in the order of COLUMNS. Type and the read flag both travel as
 * 32-bit ints.
 */
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider
{
    /// <summary>
    /// 一条短信
    /// </summary>
    public class SmsContext : IStreamData
    {
        /// <summary>
        /// "address" fills the number field.
        /// </summary>
        public static readonly string[] COLUMNS = { "_id", "address", "body", "date", "type", "read" };

        private int id;
        private string number = string.Empty;
        private string body = string.Empty;
        private long date;
        /// <summary>
        /// Stays Receive until FromStream sets it.
        /// </summary>
        private SmsType type = SmsType.Receive;
        private bool read;

        public int Id { get { return id; } }
        public string Number { get { return number; } }
        public string Body { get { return body; } }
        public SmsType Type { get { return type; } }
        public bool Read { get { return read; } }

        public void ToStream(ByteWriter writer)
        {
            writer.Write(id);
            writer.Write(number);
            writer.Write(body);
            writer.Write(date);
            writer.Write((int)type);
            // Sent as 1 or 0; FromStream treats any nonzero value as read.
            writer.Write(read ? 1 : 0);
        }

        public void FromStream(ByteReader reader)
        {
            id = reader.ReadInt32();
            number = reader.ReadString();
            body = reader.ReadString();
            date = reader.ReadInt64();
            // The cast accepts any int, even one with no named SmsType member.
            type = (SmsType)reader.ReadInt32();
            read = reader.ReadInt32() != 0;
        }
    }
}
