namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Carries a command and its data between steps of a bookmark operation; every property here is
    /// write-only.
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

        object tagExt;
        public object TagExt
        {
            set { tagExt = value; }
        }
       
    }
}
