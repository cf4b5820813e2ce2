/*
 * Wraps a fixed 512-byte buffer holding one file record and reads its fields by byte offset, with
 * attributes at 0, three FILETIME stamps at 4, 12 and 20, a 64-bit size split across 28 and 32,
 * and a UTF-16 name from 40.
 */
using System;
using System.Text;

namespace PriviZo.Platform.WM.WMUSB
{
    public class FileInformation
    {
        /// <summary>
        /// Returns the object's own array rather than a copy, so bytes written through it show up
        /// in every property; a null FileInformation throws.
        /// </summary>
        static public implicit operator byte[](FileInformation fi) { return fi.data; }

        public int FileAttributes
        {
            get
            {
                return BitConverter.ToInt32(data, 0);
            }
        }

        public DateTime CreateTime
        {
            get
            {
                return DateTime.FromFileTime(BitConverter.ToInt64(data, 4));
            }
        }

        public DateTime LastAccessTime
        {
            get
            {
                return DateTime.FromFileTime(BitConverter.ToInt64(data, 12));
            }
        }

        public DateTime LastWriteTime
        {
            get
            {
                return DateTime.FromFileTime(BitConverter.ToInt64(data, 20));
            }
        }

        public long FileSize
        {
            get
            {
                // High half from offset 28 and unsigned low half from 32; high 1 and low 16 give
                // 4294967312.
                return ((long)BitConverter.ToInt32(data, 28) << 32) | BitConverter.ToUInt32(data, 32);               
            }
        }

        public string FileName
        {
            get
            {
                // Decodes up to 128 UTF-16 characters and trims the trailing null padding.
                return Encoding.Unicode.GetString(data, 40, 256).TrimEnd('\0');
            }
        }

        private byte[] data = new byte[512];
    }
}
