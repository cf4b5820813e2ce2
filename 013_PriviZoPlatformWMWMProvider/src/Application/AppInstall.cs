using PriviZo.Platform.WM.WMInterface;
using PriviZo.Platform.WM.WMInterface.CAB;

using System.Runtime.Serialization.Formatters.Binary;


using PriviZo.Platform.WM.WMProvider.Foundation;

using DorsaNia.Logger;
namespace PriviZo.Platform.WM.WMProvider.Application
{
    /// <summary>
    /// The class is empty; install behaviour is not defined in this file.
    /// </summary>
    public class AppInstall
    {
    }
}
