namespace PriviZo.Core.RemotingIpc
{
	/// <summary>
	/// IPC的Helper
	/// </summary>
    public static class IPCHelper
    {
    }
}
