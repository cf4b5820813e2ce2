using System;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Device
{
    /// <summary>
    /// The helper program's messages to the screens, got through IApplication.GetService.
    /// </summary>
    public interface IIPCService : IService
    {
        /// <summary>Another phone was connected, or the phone was disconnected.</summary>
        event EventHandler DeviceChanged;
    }
}
