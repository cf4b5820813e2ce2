using System.Net.Sockets;

namespace PriviZo.Platform.WM.WMUSB
{
    /// <summary>
    /// One connection of the device agent accepted by SocketServer.
    /// </summary>
    public class SocketClient
    {
        public Socket workSocket = null;
    }
}
