/*
 * Declares a client that holds one IPC channel field and has an empty constructor; the class does
 * not open or use the channel.
 */
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Serialization.Formatters;
using System.Runtime.Remoting.Channels.Ipc;

namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// IPM的所有私有操作
    /// </summary>
    public class IPCClient
    {
        private IpcChannel ipcChannel; //全局IPC通道

        /// <summary>
        /// 构造函数
        /// </summary>
        public IPCClient() { }
    }
}
