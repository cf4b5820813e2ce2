namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// 业务类型
    /// </summary>
    public enum BusinessType
    {
        /// <summary>
        /// 系统
        /// </summary>
        SYSTEM = 0,
        /// <summary>
        /// 联系人
        /// </summary>
        CONTACT = 101,
        /// <summary>
        /// 短信
        /// </summary>
        SMS = 0x2,
        /// <summary>
        /// 图片
        /// </summary>
        PHOTOS = 3,
        /// <summary>
        /// 待办事项
        /// </summary>
        TODOLIST = 4,
        /// <summary>
        /// 书签
        /// </summary>
        BOOKMARK = 5,
        /// <summary>
        /// 日历
        /// </summary>
        CALENDAR = 6,
        /// <summary>
        /// 媒体（音乐）
        /// </summary>
        MEDIA = 7,
        /// <summary>
        /// 通话记录
        /// </summary>
        CALLS = 8,
        /// <summary>
        /// 电子邮箱
        /// </summary>
        EMAIL = 9,
        /// <summary>
        /// 备忘录
        /// </summary>
        NOTE = 10,
        /// <summary>
        /// 设置
        /// </summary>
        SETTING = 11,
        /// <summary>
        /// 应用程序
        /// </summary>
        APPLICATION = 12,
        /// <summary>
        /// 闹钟
        /// </summary>
        ALARM = 13,

        /// <summary>
        /// Android基本信息
        /// </summary>
        SYSINFO = 14
    }
}
