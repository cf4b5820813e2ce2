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

        /// <summary>
        /// True when the next bytes equal the given marker; the read position is left where it was.
        /// </summary>
        public bool Peek(byte[] marker)
        {
            if (Available < marker.Length) return false;
            long position = BaseStream.Position;
            byte[] next = ReadBytes(marker.Length);
            BaseStream.Seek(position, SeekOrigin.Begin);
            for (int i = 0; i < marker.Length; i++)
                if (next[i] != marker[i]) return false;
            return true;
        }
    }
}
