namespace PriviZo.Core.Provider.Bookmark
{
    /// <summary>
    /// A bookmark of the phone's browser.
    /// </summary>
    public interface IBookmark
    {
        string Title { get; set; }
        string Url { get; set; }
    }
}
