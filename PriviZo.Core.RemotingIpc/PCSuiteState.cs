namespace PriviZo.Core.RemotingIpc
{
    /// <summary>PC套件状态</summary>
    public enum PCSuiteState
    {
        /// <summary>未知，未启动</summary>
        UNKNOW,
        /// <summary>空闲</summary>
        FREE,
        /// <summary>空闲，但有下载连接</summary>
        FREE_AND_DOWNLOAD,
        /// <summary>忙碌</summary>
        BUSY,
        /// <summary>未注册手机</summary>
        UNREGISTER_DEVICE
    }   
}
