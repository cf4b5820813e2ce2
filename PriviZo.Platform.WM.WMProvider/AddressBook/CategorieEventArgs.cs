/*
 * Carries a delete list and a create list of strings as event data; each starts as an empty list,
 * and its setter replaces the whole list.
 */
using System;
using System.Collections.Generic;

namespace PriviZo.Platform.WM.WMProvider.AddressBook
{
    public class CategorieEventArgs : EventArgs
    {

        public List<string> DeleteArray
        {
            set
            {
                deleteArray = value;
            }
        }
        public List<string> CreateArray
        {
            set
            {
                createArray = value;
            }
        }


        List<string> deleteArray = new List<string>();
        List<string> createArray = new List<string>();
    }
}
