using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Device.File
{
    /// <summary>
    /// The phone's file system, handed in by the host.
    /// </summary>
    public interface IDeviceFileProvider : IProvider
    {
        /// <summary>
        /// The files and folders directly in a folder of the phone.
        /// </summary>
        IList<DeviceFileInfo> GetFiles(string path);
    }
}
