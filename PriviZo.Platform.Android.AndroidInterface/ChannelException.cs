/*
 * Error reply that is both an exception and serializable stream data: it is written as the TOKEN
 * marker, an Int32 code and a length-prefixed string, and can be rebuilt from a reader positioned
 * at that marker.
 */
using System;
namespace PriviZo.Platform.Android.AndroidInterface {
    public partial class ChannelException : Exception, IStreamData {
        public static readonly byte[] TOKEN = {
            0x45, 0x72, 0x72, 0x6F, 0x72, 0x4D, 0x73, 0x67
        };
        private int errorCode = 0;
        private string message = string.Empty;
        public ChannelException(int id, string msg) {
            errorCode = id;
            message = msg;
        }
        public ChannelException(ByteReader reader) {
            FromStream(reader);
        }

        public int ErrorCode { get { return errorCode; } }

        /// <summary>
        /// Message comes from the stored text, not from the base Exception.
        /// </summary>
        public override string Message { get { return message; } }

        /// <summary>
        /// Reads an error reply: the TOKEN marker, the Int32 error code, then the message text.
        /// </summary>
        public void FromStream(ByteReader reader) {
            // Skips the marker without checking it, so callers test with Peek first.
            reader.ReadBytes(TOKEN.Length);
            errorCode = reader.ReadInt32();
            message = reader.ReadString();
        }

        public void ToStream(ByteWriter writer) {
            writer.Write(TOKEN);
            writer.Write(errorCode);
            writer.Write(message);
        }
    }
}
