using System;

namespace PriviZo.Core.Device
{
    /// <summary>
    /// A PC-side component a platform needs (a driver, a sync program): its texts, where to get
    /// it, whether it is installed, and its installer.
    /// </summary>
    public interface IPlatformComponent
    {
        string Name { get; }
        string NameKey { get; }
        string Description { get; }
        string DescriptionKey { get; }
        string InstallException { get; }
        string InstallExceptionKey { get; }
        bool IsNeedDown { get; }
        string Url { get; }
        string FileName { get; }

        event EventHandler InstallComplate;

        bool Check();
        bool Install();
        bool Install(string localFilePath);
    }
}
