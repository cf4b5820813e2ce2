namespace PriviZo.Core.Provider.UI.Notes
{
    /// <summary>
    /// Same shape as the bookmark version but lives in its own namespace; it has no TagExt.
    /// </summary>
    public class BookmarkUserState 
    {
        string command;
        public string Command
        {
            set { command = value; }
        }

        bool flag;
        public bool Flag
        {
            set { flag = value; }
        }

        object tag;
        public object Tag
        {
            set { tag = value; }
        }

    }
}
