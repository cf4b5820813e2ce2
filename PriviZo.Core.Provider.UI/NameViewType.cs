namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Name is zero, so an unset view shows one display name.
    /// </summary>
    public enum NameViewType
    {
        /// <summary>
        /// 显式名
        /// </summary>
        Name,
        /// <summary>
        /// 姓，名拆分为两个字段
        /// </summary>
        FamilyFirstName
    }
}
