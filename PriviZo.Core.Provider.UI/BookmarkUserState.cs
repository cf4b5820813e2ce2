namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Carries a command and its data between steps of a bookmark operation (the background runs of
    /// BookmarkControl).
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
            get { return flag; }
            set { flag = value; }
        }

        object tag;
        public object Tag
        {
            get { return tag; }
            set { tag = value; }
        }

        object tagExt;
        public object TagExt
        {
            set { tagExt = value; }
        }
       
    }
}
