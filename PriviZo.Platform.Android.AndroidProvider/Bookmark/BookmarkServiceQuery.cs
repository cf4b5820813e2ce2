/*
 * Queries the phone's bookmarks over a BOOKMARK channel and groups them into categories by folder
 * name. The constructor stores the channel manager, sets the favourites name and calls Refresh.
 * Each GetBookMarks call resets the category list, nextCatID and _favoriteCatID, so it returns a
 * new list and leaves any earlier list unchanged.
 */
using System.Collections.Generic;
using PriviZo.Platform.Android.AndroidInterface;

namespace PriviZo.Platform.Android.AndroidProvider.Bookmark
{
    public partial class BookmarkService
    {
        private IAndroidChannelManager m_manager;

        public BookmarkService(IAndroidChannelManager manager)
        {
            m_manager = manager;
            // GetBookMarks files bookmarks with an empty folder under this name.
            systemFavName = "Favorites";
            Refresh();
        }

        /// <summary>
        /// 读取手机上的书签（不含历史记录），按文件夹分类；没有文件夹的归入系统收藏夹
        /// </summary>
        public List<BookMarkCategory> GetBookMarks()
        {
            IAndroidChannel channel = m_manager.CreateChannel(BusinessType.BOOKMARK);
            // Each category keeps its marks in the order the query returns them.
            StreamDataList<BookMarksInfo> marks = channel.QueryEntities<StreamDataList<BookMarksInfo>>("bookmarks", BookMarksInfo.COLUMNS, "bookmark=1", "title");
            _categorys = new List<BookMarkCategory>();
            nextCatID = 0;
            // Stays -1 when every bookmark has a folder.
            _favoriteCatID = -1;
            foreach (BookMarksInfo mark in marks)
            {
                // A real folder literally named "Favorites" merges with the system favourites
                // category.
                string folder = mark.Folder == string.Empty ? systemFavName : mark.Folder;
                // Exact, case-sensitive name match. For example, folders "", "News", "" give
                // Favorites with ID 0 holding two marks and News with ID 1, and _favoriteCatID
                // becomes 0.
                BookMarkCategory category = _categorys.Find(c => c.Name == folder);
                if (category == null)
                {
                    category = new BookMarkCategory();
                    category.ID = nextCatID++;
                    category.Name = folder;
                    if (folder == systemFavName) _favoriteCatID = category.ID;
                    _categorys.Add(category);
                }
                category.BookMarks.Add(mark);
            }
            return _categorys;
        }
    }
}
