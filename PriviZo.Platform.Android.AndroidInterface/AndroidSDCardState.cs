namespace PriviZo.Platform.Android.AndroidInterface
{
    /// <summary>
    /// SD卡状态
    /// </summary>
    public enum AndroidSDCardState
    {
        /// <summary>
        /// Indicates that external storage is not present.
        /// </summary>
        REMOVED,
        /// <summary>
        /// Indicates that external storage is present but not mounted.
        /// </summary>
        UNMOUNTED,
        /// <summary>
        /// Indicates that external storage is in the process of being tested
        /// for read and write operations.
        /// </summary>
        CHECKING,
        /// <summary>
        /// Indicates that external storage is present and the
        /// file system could not be read.
        /// </summary>
        NOFS,
        /// <summary>
        /// Indicates that  external storage state is mounted at its mount
        /// point with read/write access.
        /// </summary>
        MOUNTED,
        /// <summary>
        /// Indicates that  external storage state is mounted at its mount
        /// point with read only access.
        /// </summary>
        MOUNTED_READ_ONLY,
        /// <summary>
        /// Indicates that external storage is present and was
        /// shared using USB mass-storage.
        /// </summary>
        SHARED,
        /// <summary>
        /// Indicates that external storage was removed before
        /// it was unmounted.
        /// </summary>
        BAD_REMOVAL,
        /// <summary>
        /// Indicates that external storage is present but cannot be mounted,
        /// for example because of a blank or unsupported file system.
        /// </summary>
        UNMOUNTABLE
    }
}
