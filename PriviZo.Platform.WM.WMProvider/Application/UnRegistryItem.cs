/*
 * Holds one registry key name and the names of values under it; the collection starts empty, so
 * UninstallXMLItem can Add to it directly.
 */
using System.Collections.Specialized;

namespace PriviZo.Platform.WM.WMProvider.Application
{
    public class UnRegistryItem
    {
        public UnRegistryItem()
        {

        }

        public string Key 
        { 
            get{ return key;} 
            set{ key = value;} 
        }
        public StringCollection ValueCollection
        {
            get { return valueCollection; }
            set { valueCollection = value; }
        }

        private string key = string.Empty;
        private StringCollection valueCollection = new StringCollection();
    }
}
