using System;

namespace PriviZo.Platform.WM.WMUSB
{
    /// <summary>
    /// One frame from the device agent: its command code and body.
    /// </summary>
    public class SocketArgs : EventArgs
    {
        public SocketArgs(int command, int bodySize, byte[] body)
        {
            Command = command;
            BodySize = bodySize;
            Body = body;
        }

        public int Command { get; private set; }
        public int BodySize { get; private set; }
        public byte[] Body { get; private set; }
    }
}
