namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Values are set explicitly from 0 to 4, so reordering members keeps their numbers.
    /// </summary>
    public enum ResourceFolderType
    {
        Root = 0,
        Document = 1,
        Computer = 2,
        Disk = 3,
        Folder = 4
    }
}
