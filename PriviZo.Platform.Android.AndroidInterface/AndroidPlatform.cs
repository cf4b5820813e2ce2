using System;

namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 操作系统平台
    /// </summary>
    [FlagsAttribute]
    public enum AndroidPlatform : byte
    {
        /// <summary>
        /// 平板
        /// </summary>
        Android = 1,
        /// <summary>
        /// 手机
        /// </summary>
        OMS = 2
    }
}
