using System.Drawing;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Device
{
    /// <summary>
    /// Facts about the connected phone, got through IApplication.GetService.
    /// </summary>
    public interface IDeviceInfoService : IService
    {
        /// <summary>The phone's screen in pixels: a one-screen wallpaper's size.</summary>
        Size ScreenSize { get; }
    }
}
