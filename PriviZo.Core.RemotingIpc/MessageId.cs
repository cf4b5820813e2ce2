/*
 * Numeric ids for messages sent to UI processes; the values start at 1, so zero matches no member.
 */
namespace PriviZo.Core.RemotingIpc
{
    /// <summary>与UI程序通讯的消息Id</summary>
    public enum MessageId
    {
        /// <summary>注册消息</summary>
        Register = 1,
        /// <summary>安装、驱动或者设置或者上传</summary>
        InstallOrSettingOrUpload = 2,
        /// <summary>打开下载中心</summary>
        OpenDownloadCenter = 3,
        /// <summary>打开关于页面</summary>
        OpenAboutForm = 4,
        /// <summary>关闭启动画面</summary>
        CloseSplashForm = 5,
        ///打开备份恢复设置页面
        OpenBackupSettingForm = 6,
        /// <summary>
        /// Takes the next value, 7, after OpenBackupSettingForm.
        /// </summary>
        OpenOneKeyTransfer = 7,
    }
}
