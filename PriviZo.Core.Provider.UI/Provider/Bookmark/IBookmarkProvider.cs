using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Bookmark
{
    /// <summary>
    /// The phone's bookmarks, got by BookmarkControl through IApplication.GetProvider.
    /// </summary>
    public interface IBookmarkProvider : IProvider
    {
        List<IBookmarkFolder> GetFolders();
        void UpdateFolder(IBookmarkFolder folder);
        void UpdateBookmark(IBookmark bookmark);
        void DeleteBookmark(IBookmark bookmark);
        /// <summary>
        /// Writes the folder and its bookmarks to the phone.
        /// </summary>
        void SyncToPhone(IBookmarkFolder folder);
    }
}
