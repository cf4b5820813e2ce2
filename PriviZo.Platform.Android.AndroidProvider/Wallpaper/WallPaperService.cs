/*
 * Sends a local image to the phone over a system channel as an insert into wallpaper with two
 * columns: a path under the wallpaper folder and the raw bytes. A ChannelException becomes a false
 * result plus the DeamonError event. Other errors, such as a missing file in File.ReadAllBytes,
 * reach the caller.
 */
using System;
using System.IO;
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider.Wallpaper
{
    public class WallPaperService
    {
        private const string WALLPAPER_PATH = "sdcard/wallpaper";
        public event EventHandler DeamonError;

        private IAndroidChannelManager m_manager;

        public WallPaperService(IAndroidChannelManager manager)
        {
            m_manager = manager;
        }

        /// <summary>
        /// 把本地图片放到手机的壁纸目录并设为壁纸；手机守护程序出错时引发 DeamonError
        /// </summary>
        public bool SetWallPaper(string file)
        {
            byte[] data = File.ReadAllBytes(file);
            ByteWriter writer = new ByteWriter();
            writer.Write("insert");
            writer.Write("wallpaper");
            writer.Write(string.Empty);
            // Column count, which must match the two name, type and value groups that follow.
            writer.Write(2);
            writer.Write("_data");
            writer.Write((byte)JavaTypes.String);
            // Path.GetFileName keeps only the file name, so C:\pics\a.jpg becomes
            // sdcard/wallpaper/a.jpg.
            writer.Write(WALLPAPER_PATH + "/" + Path.GetFileName(file));
            writer.Write("data");
            writer.Write((byte)JavaTypes.Binary);
            // Length prefix written before the bytes of the binary value.
            writer.Write(data.Length);
            writer.Write(data);
            try
            {
                m_manager.CreateChannel(BusinessType.SYSTEM).ExecuteVoid(writer);
                return true;
            }
            catch (ChannelException)
            {
                if (DeamonError != null) DeamonError(this, EventArgs.Empty);
                return false;
            }
        }
    }
}
