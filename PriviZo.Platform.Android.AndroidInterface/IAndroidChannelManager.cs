namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// Android通道管理
    /// </summary>
    public interface IAndroidChannelManager
    {
        /// <summary>
        /// 是否已释放
        /// </summary>
        bool IsDisposed
        {
            // Read-only here, and this interface offers no way to dispose, so the flag is set
            // elsewhere. Callers can check it before calling either CreateChannel overload.
            get;
        }

        /// <summary>
        /// 申请一条通道（用业务类型）
        /// </summary>
        /// <param name="business">业务类型</param>
        /// <returns>返回IAndroidChannel通道</returns>
        IAndroidChannel CreateChannel(BusinessType business);

        /// <summary>
        /// 申请一条通道（用业务类型，扩展）
        /// </summary>
        /// <param name="business">业务类型</param>
        /// <returns>返回IAndroidChannel通道</returns>
        IAndroidChannel CreateChannel(int business);


    }
}
