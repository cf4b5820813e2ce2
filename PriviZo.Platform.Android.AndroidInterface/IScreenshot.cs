using System.Drawing;

namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 截屏接口
    /// </summary>
    public interface IScreenshot
    {
        /// <summary>
        /// 最后一次请求屏幕返回的错误
        /// </summary>
        AndroidErrorCode LastError { get; }
        /// <summary>
        /// 获取设备的屏幕大小
        /// </summary>
        /// <returns>返回设备的屏幕大小</returns>
        Size GetScreenshotSize();
        /// <summary>
        /// 获取屏幕截图
        /// </summary>
        /// <returns>返回屏幕截图</returns>
        Image GetScreenshot();

    }
}
