/*
 * Declares one static class, with no members, in the application namespace.
 */
namespace PriviZo.Platform.WM.WMProvider.Application
{
    /// <summary>
    /// Being static, it cannot be instantiated or inherited.
    /// </summary>
    public static class InstallClass
    {
    }
}
