/*
 * An observable list of SMS receivers and the contact type it holds. Contact raises
 * PropertyChanged for Name, Number, Category and IsSelected on every assignment, even when the
 * value does not change. As a result, bound views update when SMSChatControl fills in a receiver's
 * name after the address book loads. GroupIdList is a plain property.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// 联系人集合
    /// </summary>
    public class Contacts : ObservableCollection<Contact>
    {
        protected override void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            // The override only calls the base, so the collection behaves as a plain
            // ObservableCollection.
            base.OnPropertyChanged(e);
        }
    }

    /// <summary>
    /// 短信收件人
    /// </summary>
    public class Contact : INotifyPropertyChanged
    {
        /// <summary>
        /// The text fields start as empty strings, so they read as "" until set; a setter can still
        /// store null.
        /// </summary>
        private string name = string.Empty;
        private string number = string.Empty;
        private string category = string.Empty;
        private bool isSelected = false;
        /// <summary>
        /// Starts as null until a caller assigns a list.
        /// </summary>
        private List<int> groupIdList;

        public event PropertyChangedEventHandler PropertyChanged;

        public string Name
        {
            get { return name; }
            set
            {
                name = value;
                // The handler is copied to a local first, so a subscriber removed between the
                // check and the call cannot cause a null invocation.
                PropertyChangedEventHandler handler = PropertyChanged;
                if (handler != null)
                    handler(this, new PropertyChangedEventArgs("Name"));
            }
        }

        public string Number
        {
            get { return number; }
            set
            {
                number = value;
                PropertyChangedEventHandler handler = PropertyChanged;
                if (handler != null)
                    handler(this, new PropertyChangedEventArgs("Number"));
            }
        }

        public string Category
        {
            get { return category; }
            set
            {
                category = value;
                PropertyChangedEventHandler handler = PropertyChanged;
                if (handler != null)
                    handler(this, new PropertyChangedEventArgs("Category"));
            }
        }

        public bool IsSelected
        {
            get { return isSelected; }
            set
            {
                isSelected = value;
                PropertyChangedEventHandler handler = PropertyChanged;
                if (handler != null)
                    handler(this, new PropertyChangedEventArgs("IsSelected"));
            }
        }

        /// <summary>
        /// The ids of the groups the contact belongs to; its assignment raises no change notification.
        /// </summary>
        public List<int> GroupIdList
        {
            get { return groupIdList; }
            set { groupIdList = value; }
        }
    }
}
