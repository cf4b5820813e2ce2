namespace PriviZo.Platform.WM.WMProvider.Application
{
    /// <summary>
    /// Running the type initializer always calls PriviZo.Startup first, before any other use of
    /// InstallClass.
    /// </summary>
    public static class InstallClass
    {
        static InstallClass() => global::PriviZo.Startup();
    }
}
