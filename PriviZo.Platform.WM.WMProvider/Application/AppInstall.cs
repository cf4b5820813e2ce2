/*
 * Declares an empty public class with no members.
 */
using PriviZo.Platform.WM.WMInterface;

using System.Runtime.Serialization.Formatters.Binary;



namespace PriviZo.Platform.WM.WMProvider.Application
{
    public class AppInstall
    {
    }
}
