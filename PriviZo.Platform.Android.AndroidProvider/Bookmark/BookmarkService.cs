/*
 * Exposes the bookmark categories and the favourite category id, and Refresh only hands off to
 * GetBookMarks.
 */
using System.Collections.Generic;


namespace PriviZo.Platform.Android.AndroidProvider.Bookmark
{
    public partial class BookmarkService
    {
        private List<BookMarkCategory> _categorys;
        private string systemFavName;
        private int nextCatID;
        private int _favoriteCatID;

        public List<BookMarkCategory> Categories
        {
            get { return this._categorys; }
        }

        public int FavoriteCatID
        {
            get { return this._favoriteCatID; }
        }

        internal void Refresh()
        {
              GetBookMarks();
        }

    }
}
