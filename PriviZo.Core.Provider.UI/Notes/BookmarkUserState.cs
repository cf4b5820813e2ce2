namespace PriviZo.Core.Provider.UI.Notes
{
    /// <summary>
    /// The command and data of a notes background run. Same shape as the bookmark version but lives
    /// in its own namespace; it has no TagExt.
    /// </summary>
    public class BookmarkUserState 
    {
        string command;
        public string Command
        {
            get { return command; }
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
            get { return tag; }
            set { tag = value; }
        }

    }
}
