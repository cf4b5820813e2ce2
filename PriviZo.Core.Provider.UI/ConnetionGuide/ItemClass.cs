/*
 * Pairs a display name with a key, both set by the constructor; Name is a property and NameKey a
 * public field, and either can change later.
 */
namespace PriviZo.Core.Provider.UI.ConnetionGuide
{
    class ItemClass
    {
        private string _name;

        public string Name
        {
            get { return _name; }
            set
            {
                _name =value;
            }
        }
        public string NameKey;
        /// <summary>
        ///  构造函数
        /// </summary>
        /// <param name="name"></param>
        public ItemClass(string name, string nameKey)
        {
            this.Name = name;
            this.NameKey = nameKey;
        }
    }
}
