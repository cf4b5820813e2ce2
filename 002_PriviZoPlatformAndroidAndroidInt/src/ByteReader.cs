using System.IO;

namespace PriviZo.Platform.Android.AndroidInterface
{
    public class ByteReader : BinaryReader
    {
        /// <summary>
        /// The reader sees exactly the bytes in the array. The array is wrapped, not copied.
        /// </summary>
        public ByteReader(byte[] buffer) : this(new MemoryStream(buffer))
        {
        }
        public ByteReader(Stream stream)
            : base(stream)
        {
        }

        public long Available
        {
            // Needs a seekable stream. On a non-seekable stream, Length and Position throw
            // NotSupportedException.
            get { return BaseStream.Length - BaseStream.Position; }
        }
    }
}
