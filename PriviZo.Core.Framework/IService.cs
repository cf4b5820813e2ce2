using System;
namespace PriviZo.Core.Framework
{
    /// <summary>
    /// 服务接口
    /// </summary>
    public interface IService
    {
        /// <summary>
        /// 服务启动事件
        /// </summary>
        event EventHandler<ServiceEventArgs> ServiceInitialized;
        /// <summary>
        /// 服务终止事件
        /// </summary>
        event EventHandler<ServiceEventArgs> ServiceTerminated;

        /// <summary>
        /// 框架
        /// </summary>
        IApplication Framework { get; }

        /// <summary>
        /// 服务名称
        /// </summary>
        string ServiceName { get; }

        /// <summary>
        /// 是否开启
        /// </summary>
        bool IsEnable { get; }

    }
}
