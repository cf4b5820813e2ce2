/*
 * Carries a socket result and a reply reader to event handlers, and decodes an error reply up
 * front when the reader starts with the ChannelException marker.
 */
using System;
using System.Net.Sockets;

namespace PriviZo.Platform.Android.AndroidInterface
{
    public class NotifyEventArgs : EventArgs
    {
        private SocketError socketState;
        private ByteReader reader;
        private ChannelException channelError;
        public NotifyEventArgs(SocketError state, ByteReader reader)
        {
            this.socketState = state;
            this.reader = reader;
            if (reader != null) {
                // On a match the reader is moved past the error record; otherwise ChannelError
                // stays null and the position is unchanged.
                if (reader.Peek(ChannelException.TOKEN)) {
                    channelError = new ChannelException(reader);
                }
            }
        }

        public ByteReader Reader {
            get { return reader; }
        }

        public SocketError SocketState
        {
            get { return socketState; }
        }

        public ChannelException ChannelError
        {
            get { return channelError; }
        }

    }
}
