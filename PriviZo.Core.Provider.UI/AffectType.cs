using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 表示对日程的影响
    /// </summary>
    [Flags]
    public enum AffectType
    {
        /// <summary>
        /// FollowingInstance is 3, the same bits as OnlyInstance plus AllEvents, so HasFlag on
        /// either of those is also true for it.
        /// </summary>
        None,
        /// <summary>
        /// 影响实例
        /// </summary>
        OnlyInstance=1,
        /// <summary>
        /// 影响所有日程
        /// </summary>
        AllEvents=2,
        /// <summary>
        /// 影响后续实例
        /// </summary>
        FollowingInstance=3
    }
}
