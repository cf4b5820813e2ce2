using System.Collections.Generic;

namespace PriviZo.Core.Provider.Bookmark
{
    /// <summary>
    /// A bookmark folder of the phone's browser.
    /// </summary>
    public interface IBookmarkFolder
    {
        string Name { get; set; }
        List<IBookmark> Bookmarks { get; }
    }
}
