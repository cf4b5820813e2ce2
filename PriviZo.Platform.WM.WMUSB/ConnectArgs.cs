/*
 * Event data carrying a local and a remote IP endpoint, set once at construction and read-only to
 * other classes.
 */
using System;
using System.Net;

namespace PriviZo.Platform.WM.WMUSB
{
    public class ConnectArgs : EventArgs
    {
        public ConnectArgs(IPEndPoint localEndPoint, IPEndPoint remoteEndPoint)
        {
            LocalEndPoint = localEndPoint;
            RemoteEndPoint = remoteEndPoint;
        }

        public IPEndPoint LocalEndPoint { get; private set; }
        public IPEndPoint RemoteEndPoint { get; private set; }
    }
}
