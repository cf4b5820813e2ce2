/*
 * Builds a table that maps each contact property code to a text label. A caller gets the one
 * shared table through Instance, which creates it on first read; the private constructor then runs
 * InitMapTable, which fills the static array with one LabelNameAndTextPair for each value of
 * PIM_ADDRESSBOOK. The pair's ID is the numeric code and its Text is the enum member's name.
 * GetArray hands back that same array, so it is the way to read the pairs.
 */
using System.Collections;

namespace PriviZo.Platform.WM.WMProvider.AddressBook
{
    public partial class ContactMapManager
    {
        public class LabelNameAndTextPair
        {
            public LabelNameAndTextPair(int id, string text)
            {
                ID = id;
                Text = text;
            }

            public int ID;
            public string Text;

        }

        public abstract class MapTable
        {

            abstract public ContactMapManager.LabelNameAndTextPair this[int key] { get; set; }
            abstract public int Count { get;}
            abstract public ArrayList GetArray();
        }

        public ContactMapManager()
        {
 
        }

        public partial class ContactMapTabel : MapTable
        {

            private ContactMapTabel()
            {
                /// 底层数据操作类实现

                InitMapTable();
            }

            override public ContactMapManager.LabelNameAndTextPair this[int key]
            {
                get
                {
                    return null;
                }

                set
                {

                }
            }

            override public int Count
            {
                get
                {
                    return 0;
                }
            }

            /// <summary>
            /// Stays null until Instance is first read, so the table and its array are built once
            /// for the process.
            /// </summary>
            static private ContactMapTabel mapTable = null;
            /// <summary>
            /// Static and shared by every user of the table, and written only by InitMapTable.
            /// </summary>
            static private ArrayList internalValueArray = null;

            /// <summary>The one table, made on first use.</summary>
            public static ContactMapTabel Instance
            {
                get { return mapTable ?? (mapTable = new ContactMapTabel()); }
            }

            /// <summary>Loads one pair for each contact property code, with its name as text.</summary>
            private void InitMapTable()
            {
                internalValueArray = new ArrayList();
                // Enum.GetValues returns the values sorted by number, so the pairs come out in
                // code order, not in declaration order.
                foreach (PIM_ADDRESSBOOK id in System.Enum.GetValues(typeof(PIM_ADDRESSBOOK)))
                    internalValueArray.Add(new LabelNameAndTextPair((int)id, id.ToString()));
            }

            override public ArrayList GetArray()
            {
                // Returns the shared array itself, not a copy, so any change a caller makes is
                // seen by every later caller.
                return internalValueArray;
            }
        }
    }
}
