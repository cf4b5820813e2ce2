/*
 * Internal contract with one parameterless OpenDownload operation.
 */
namespace MobileDeviceHelper
{
    interface IResourceManager
    {
        void OpenDownload();
    }
}
