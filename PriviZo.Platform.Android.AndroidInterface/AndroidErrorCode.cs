namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 定义异常的错误码
    /// </summary>
    public enum AndroidErrorCode
    {
        /// <summary>
        /// 设备发生错误
        /// </summary>
        ReadError = 100,
        /// <summary>
        /// 写数据发生错误
        /// </summary>
        WriteError = 200,
        /// <summary>
        /// 返回消息错误
        /// </summary>
        ReplyError = 300,
        /// <summary>
        /// 未连接
        /// </summary>
        NoConnect = 400,
        /// <summary>
        /// 传输错误
        /// </summary>
        TransferFail = 500,
        /// <summary>
        /// 未知传输错误
        /// </summary>
        TransferUnknown = 600,
        /// <summary>
        /// 用户取消
        /// </summary>
        UserCancel = 700,
        /// <summary>
        /// 无效参数
        /// </summary>
        InvalidArgument = 800,
        /// <summary>
        /// 远程文件不存在
        /// </summary>
        RemoteFileNotExists = 900,
        /// <summary>
        /// 本地文件不存在
        /// </summary>
        LocalFileNotExists = 1000,
        /// <summary>
        /// 不能读取文件
        /// </summary>
        CantReadFile = 1100,
        /// <summary>
        /// 不能写文件
        /// </summary>
        CantWriteFile = 1500,
        /// <summary>
        /// 没有足够的存储空间
        /// </summary>
        NoEnoughSpace = 1200,
        /// <summary>
        /// 无法创建远程文件目录
        /// </summary>
        CantCreatRemoteDirectory = 1300,
        /// <summary>
        /// 无法启动守护进程
        /// </summary>
        CantStartServer = 1400,
        /// <summary>
        /// 成功
        /// </summary>
        Success = 0
    }
}
