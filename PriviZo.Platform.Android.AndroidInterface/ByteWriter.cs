/*
 * Binary writer whose parameterless form writes into a new, growable in-memory stream.
 */
using System.IO;

namespace PriviZo.Platform.Android.AndroidInterface
{
    public class ByteWriter : BinaryWriter
    {
        public ByteWriter() : this(new MemoryStream())
        {
        }

        public ByteWriter(Stream stream)
            : base(stream)
        {
        }

    }
}
