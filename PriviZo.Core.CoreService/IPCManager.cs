using System;
using System.Security.Principal;
using System.Runtime.Remoting.Activation;

namespace PriviZo.Core.CoreService
{
    /// <summary>
    /// 通用远程交互管理器
    /// </summary>
    [Serializable]
    public class IPCManager : MarshalByRefObject
    {
        /// <summary>
        /// 订阅Deamon(守护)进程的关闭事件
        /// </summary>
        internal event EventHandler DeamonClosing;
    }
}
