namespace PriviZo.Platform.Android.AndroidProvider
{
    /// <summary>
    /// Change state of an item
    /// </summary>
    public enum State : int
    {
        /// <summary>
        /// Zero is the default and means no pending change. The other values mark an item as added,
        /// deleted or edited.
        /// </summary>
        Unchanged = 0,
        Add = 1,
        Delete = 2,
        Edit = 3
    }
}
