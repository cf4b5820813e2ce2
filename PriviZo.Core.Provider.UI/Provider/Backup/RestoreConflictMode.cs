namespace PriviZo.Core.Provider.Backup
{
    /// <summary>
    /// What a restore does with a file that is already on the phone.
    /// </summary>
    public enum RestoreConflictMode
    {
        /// <summary>
        /// 添加: keeps both
        /// </summary>
        Add,
        /// <summary>
        /// 覆盖
        /// </summary>
        Cover,
        /// <summary>
        /// 跳过
        /// </summary>
        Skip
    }
}
