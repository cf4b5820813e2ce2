using System;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace PriviZo.Platform.WM.WMProvider.Application
{
    public partial class Cabinet
    {
        /// <summary>
        /// Reads the cabinet's size from its header, and the application and company names from the
        /// Windows CE setup file (*.000); a package with only _setup.xml gives its AppName.
        /// </summary>
        private void GetCabInfo(string path)
        {
            byte[] cab = File.ReadAllBytes(path);
            if (cab.Length < 36 || Encoding.ASCII.GetString(cab, 0, 4) != "MSCF")
                return;
            size = BitConverter.ToUInt32(cab, 8);
            int pos = BitConverter.ToInt32(cab, 16);
            int count = BitConverter.ToUInt16(cab, 28);
            for (int i = 0; i < count; i++)
            {
                int length = BitConverter.ToInt32(cab, pos);
                int offset = BitConverter.ToInt32(cab, pos + 4);
                int folder = BitConverter.ToUInt16(cab, pos + 8);
                int end = Array.IndexOf(cab, (byte)0, pos + 16);
                string name = Encoding.ASCII.GetString(cab, pos + 16, end - pos - 16);
                pos = end + 1;
                if (name.EndsWith(".000"))
                {
                    byte[] setup = new byte[length];
                    Array.Copy(ReadFolder(cab, folder, offset + length), offset, setup, 0, length);
                    applicationName = SetupString(setup, 84);
                    companyName = SetupString(setup, 88);
                }
                else if (name == "_setup.xml" && applicationName.Length == 0)
                {
                    byte[] xml = ReadFolder(cab, folder, offset + length);
                    applicationName = new UninstallXMLItem(Encoding.UTF8.GetString(xml, offset, length)).AppName;
                }
            }
        }

        /// <summary>
        /// A string of the setup file, found by the offset and length stored at the given place.
        /// </summary>
        private static string SetupString(byte[] setup, int at)
        {
            return Encoding.Default.GetString(setup, BitConverter.ToUInt16(setup, at), BitConverter.ToUInt16(setup, at + 2)).TrimEnd('\0');
        }

        /// <summary>
        /// Unpacks a folder's data blocks (stored or MSZIP) until at least need bytes are out.
        /// </summary>
        private static byte[] ReadFolder(byte[] cab, int folder, int need)
        {
            // The header's flags (at 30) add optional fields after its 36 bytes: 4, a reserve area
            // (its size, then each folder's and each data block's reserve size); 1 and 2, the
            // previous and the next cabinet's and disk's names.
            int flags = BitConverter.ToUInt16(cab, 30);
            bool reserve = (flags & 4) != 0;
            int entry = reserve ? 40 + BitConverter.ToUInt16(cab, 36) : 36;
            for (int names = ((flags & 1) != 0 ? 2 : 0) + ((flags & 2) != 0 ? 2 : 0); names > 0; names--)
                entry = Array.IndexOf(cab, (byte)0, entry) + 1;
            int folderReserve = reserve ? cab[38] : 0, dataReserve = reserve ? cab[39] : 0;
            entry += folder * (8 + folderReserve);
            int pos = BitConverter.ToInt32(cab, entry);
            int blocks = BitConverter.ToUInt16(cab, entry + 4);
            bool zip = (cab[entry + 6] & 0x0F) == 1;
            MemoryStream output = new MemoryStream();
            for (int i = 0; i < blocks && output.Length < need; i++)
            {
                int packed = BitConverter.ToUInt16(cab, pos + 4);
                int start = pos + 8 + dataReserve;
                pos = start + packed;
                if (!zip)
                {
                    output.Write(cab, start, packed);
                    continue;
                }
                // An MSZIP block ("CK" and deflate data) may refer back into the last 32 KB
                // unpacked, so those go in front of it as a stored deflate block.
                int window = (int)Math.Min(output.Length, 32768);
                MemoryStream input = new MemoryStream();
                input.Write(new byte[] { 0, (byte)window, (byte)(window >> 8), (byte)~window, (byte)(~window >> 8) }, 0, 5);
                input.Write(output.GetBuffer(), (int)output.Length - window, window);
                input.Write(cab, start + 2, packed - 2);
                input.Position = 0;
                MemoryStream block = new MemoryStream();
                using (DeflateStream inflate = new DeflateStream(input, CompressionMode.Decompress))
                    inflate.CopyTo(block);
                output.Write(block.GetBuffer(), window, (int)block.Length - window);
            }
            return output.ToArray();
        }
    }
}
