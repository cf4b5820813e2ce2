/*
 * An album with a title and a cover art value. Each setter stores the value, then raises
 * PropertyChanged with the property's name so bound views refresh.
 */
using System;
using System.ComponentModel;

namespace PriviZo.Platform.Android.AndroidProvider.Voice
{
    public class Album : INotifyPropertyChanged
    {
        string _title = string.Empty;
        string _art = string.Empty;

        public string Title
        {
            get { return _title; }
            // Raises the event even when the new value equals the old one.
            set { _title = value; if (PropertyChanged != null) PropertyChanged(this, new PropertyChangedEventArgs("Title")); }
        }

        public string Art
        {
            get { return _art; }
            set { _art = value; if (PropertyChanged != null) PropertyChanged(this, new PropertyChangedEventArgs("Art")); }
        }

        /// <summary>
        /// field: NonSerialized keeps the event's subscribers out of serialized data.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;
    }

}
