namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 安装结果
    /// </summary>
    public enum InstallResultEnum
    {
        /// <summary>
        /// 安装失败
        /// </summary>
        InstallFail = -1,
        /// <summary>
        /// 安装成功
        /// </summary>
        InstallSucess = 0,
        /// <summary>
        /// 上传安装包失败
        /// </summary>
        UpLoadAPKFail = 1,
        /// <summary>
        /// 存储空间不足
        /// </summary>
        Insufficient_storage = 2,
        /// <summary>
        /// 本地安装包不存在
        /// </summary>
        LoaclAPKFileNoExist = 3,
        /// <summary>
        /// 安装包没有签名
        /// </summary>
        NoCertificates = 4,
        /// <summary>
        /// 应用已存在
        /// </summary>
        Already_Exists = 5,
        /// <summary>
        /// 升级不兼容
        /// </summary>
        Update_Incompatible = 6,
        /// <summary>
        /// 系统SDK版本过低
        /// </summary>
        Older_SDK = 7
    }
}
