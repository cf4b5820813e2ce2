/*
 * A bookmark category with an id, a name and its bookmarks. The constructor sets id 0, an empty
 * name and an empty list, so a new category holds no nulls. The BookMarks setter replaces the
 * whole list and stores whatever it is given, null included.
 */
using System;
using System.Collections.Generic;

namespace PriviZo.Platform.Android.AndroidProvider.Bookmark
{
    public class BookMarkCategory
    {
        private int _id;
        private string _name;

        List<BookMarksInfo> _bookMarks;
        public BookMarkCategory()
        {
            _id = 0;
            _name = String.Empty;
            _bookMarks = new List<BookMarksInfo>();
        }

        public int ID
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public List<BookMarksInfo> BookMarks
        {
            get { return _bookMarks; }
            set
            {
                _bookMarks = value;
            }
        }
    }
}
