using System;
using System.Runtime.InteropServices;

namespace MobileDeviceHelper
{
    public static class TcpHelper
    {
        /// <summary>
        /// These values follow the MIB_TCP_STATE numbering used by GetTcpTable, from 1 (closed) to
        /// 12 (delete TCB); dwState holds one of them.
        /// </summary>
        public static int MIB_TCP_STATE_CLOSED = 1;
        public static int MIB_TCP_STATE_LISTEN = 2;
        public static int MIB_TCP_STATE_SYN_SENT = 3;
        public static int MIB_TCP_STATE_SYN_RCVD = 4;
        public static int MIB_TCP_STATE_ESTAB = 5;
        public static int MIB_TCP_STATE_FIN_WAIT1 =6;
        public static int MIB_TCP_STATE_FIN_WAIT2 = 7;
        public static int MIB_TCP_STATE_CLOSE_WAIT = 8;
        public static int MIB_TCP_STATE_CLOSING = 9;
        public static int MIB_TCP_STATE_LAST_ACK = 10;
        public static int MIB_TCP_STATE_TIME_WAIT = 11;
        public static int MIB_TCP_STATE_DELETE_TCB = 12;

        /// <summary>
        /// Field order and five 4-byte ints must match the native row layout, or each marshalled
        /// row is read at the wrong offsets.
        /// </summary>
        public struct MIB_TCPROW
        {
            public int dwState;          /* The state of this connection (a MIB_TCP_STATE_xxx value) */
            public int dwLocalAddr;     /* The local IP address */
            /// <summary>
            /// The port is held in network byte order in the low 16 bits, so it goes through ntohs
            /// before use.
            /// </summary>
            public int dwLocalPort;     /* the local port number, the value should be between 0 adn 65535 */
            public int dwRemoteAddr;    /* The remote IP address */
            public int dwRemotePort;    /* The remote port number, the value should be between 0 and 65535 */
        }

        /// <summary>
        /// SizeConst = 1 only gives the declared shape; the real buffer holds dwNumEntries rows, so
        /// rows past the first have to be read from the raw buffer.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct MIB_TCPTABLE
        {
            public int dwNumEntries;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
            public MIB_TCPROW[] TcpTables;
        };

        /// <summary>
        /// Called first with a too-small size to learn the needed byte count in pdwSize, then again
        /// with a buffer of that size; bOrder true asks for sorted rows.
        /// </summary>
        [DllImport("iphlpapi.dll", EntryPoint = "GetTcpTable")]
        private static extern int GetTcpTable(IntPtr pTcpTable, ref int pdwSize, bool bOrder);

        /// <summary> 
        /// 将一个 unsigned short 从网络字节顺序转为本地主机字节顺序。 
        /// </summary> 
        [DllImport("Ws2_32.dll", EntryPoint = "ntohs")]
        private static extern ushort ntohs(ushort netshort);
    }
}
