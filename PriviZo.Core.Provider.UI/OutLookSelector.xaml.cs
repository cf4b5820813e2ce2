/*
 * Shows the given contacts by Name in a list for picking several at once. The All, None and invert
 * buttons change the selection, and OK or Cancel set DialogResult. The caller then reads
 * SelectedContacts.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Windows.Forms;
using Microsoft.Win32;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// OutLookSelector.xaml 的交互逻辑
    /// </summary>
    public partial class OutLookSelector : WPFBaseForm
    {
        /// <summary>
        /// Shows the Outlook contacts to choose from.
        /// </summary>
        public OutLookSelector(List<Contact> contacts)
        {
            InitializeComponent();
            lstOutLookContact.DisplayMemberPath = "Name";
            lstOutLookContact.ItemsSource = contacts;
            btnAll.Click += delegate { lstOutLookContact.SelectAll(); };
            btnNone.Click += delegate { lstOutLookContact.UnselectAll(); };
            // Inverts the selection by toggling each contact of the passed list. With three
            // contacts and only the first selected, the second and third end up selected. It walks
            // contacts rather than SelectedItems, so the collection being changed is not the one
            // being enumerated.
            btnInc.Click += delegate
            {
                foreach (Contact contact in contacts)
                {
                    if (lstOutLookContact.SelectedItems.Contains(contact))
                        lstOutLookContact.SelectedItems.Remove(contact);
                    else
                        lstOutLookContact.SelectedItems.Add(contact);
                }
            };
            btnOK.Click += delegate { DialogResult = true; };
            btnCancel.Click += delegate { DialogResult = false; };
        }

        public List<Contact> SelectedContacts
        {
            // Builds a new list on each read. It is empty when nothing is selected.
            get { return lstOutLookContact.SelectedItems.Cast<Contact>().ToList(); }
        }
    }
}
