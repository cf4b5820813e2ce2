using System;
using System.Text;

namespace PriviZo.Platform.WM.WMUSB
{
    public class FileInformation
    {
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
                long time = BitConverter.ToInt64(data, 4);
                return DateTime.FromFileTime(time);

            }
        }

        public DateTime LastAccessTime
        {
            get
            {
                long time = BitConverter.ToInt64(data, 12);
                return DateTime.FromFileTime(time);
            }
        }

        public DateTime LastWriteTime
        {
            get
            {
                long time = BitConverter.ToInt64(data, 20);
                return DateTime.FromFileTime(time);
            }
        }

        public long FileSize
        {
            get
            {
                return ((long)BitConverter.ToInt32(data, 28) << 32) | BitConverter.ToUInt32(data, 32);               
            }
        }

        public string FileName
        {
            get
            {
                string temp = Encoding.Unicode.GetString(data, 6+34, 256);
                return temp.TrimEnd('\0');
            }
        }

        private byte[] data = new byte[512];
    }
}
