/*
 * Holds an ordered list of favourite PathItem entries with Count, Add and RemoveAt; RemoveAt
 * throws ArgumentOutOfRangeException for an index outside 0 to Count-1.
 */
namespace PriviZo.Platform.Android.AndroidProvider.FileManager
{
    using System.Collections.Generic;

    public partial class Favourite:System.Collections.IEnumerable
    {
        List<PathItem> favourite;


        public Favourite()
        {
            favourite = new List<PathItem>();
        }

        public int Count
        {
            get { return favourite.Count; }
        }

        public void Add(PathItem item)
        {
            favourite.Add(item);
        }

        public void RemoveAt(int index)
        {
            favourite.RemoveAt(index);
        }
    }
}
