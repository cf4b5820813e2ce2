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
            set { _title = value; }
        }

        public string Art
        {
            get { return _art; }
            set { _art = value; }
        }

        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;
    }

}
