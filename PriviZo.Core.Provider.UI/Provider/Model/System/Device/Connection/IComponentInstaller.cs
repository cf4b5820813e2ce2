using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Model.System.Device.Connection
{
    /// <summary>
    /// Puts the suite's component on the phone (Android), handed in by the host.
    /// </summary>
    public interface IComponentInstaller : IProvider
    {
        /// <summary>
        /// Downloads the component's package: its local path, or null when the download fails.
        /// </summary>
        string DownloadComponent();

        /// <summary>
        /// Installs the package on the phone: true once it is installed.
        /// </summary>
        bool InstallComponent(string path);
    }
}
