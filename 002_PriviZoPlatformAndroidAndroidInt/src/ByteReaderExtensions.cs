using System.IO;

namespace PriviZo.Platform.Android.AndroidInterface
{
    public static class ByteReaderExtensions
    {
        /// <summary>
        /// True when the next bytes equal the given marker; the read position is left where it was.
        /// </summary>
        public static bool Peek(this ByteReader reader, byte[] marker)
        {
            if (reader.Available < marker.Length) return false;
            long position = reader.BaseStream.Position;
            byte[] next = reader.ReadBytes(marker.Length);
            reader.BaseStream.Seek(position, SeekOrigin.Begin);
            for (int i = 0; i < marker.Length; i++)
                if (next[i] != marker[i]) return false;
            return true;
        }
    }
}
