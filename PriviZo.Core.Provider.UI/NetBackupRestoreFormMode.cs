namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 备份还原窗体模式
    /// </summary>
    public enum NetBackupRestoreFormMode
    {
        /// <summary>
        /// 备份
        /// </summary>
        Backup,
        /// <summary>
        /// 还原
        /// </summary>
        Restore  
    }
}
