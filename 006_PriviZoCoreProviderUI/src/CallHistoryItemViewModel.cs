using System.Text;
using System.Windows.Media.Imaging;
using System.ComponentModel;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// A read-only view of one call record. It declares PropertyChanged but never raises it here.
    /// </summary>
    public class CallHistoryItemViewModel : INotifyPropertyChanged
    {
        private BitmapImage _CallType;
        private string _CallTime;
        private StringBuilder _Duration;

        public BitmapImage CallType { get;  }
        public string Name { get;  }
        public string CallTime { get;  }
        public string Duration { get;  }
        public string Number { get;  }
        public string Location { get;  }

        public event PropertyChangedEventHandler PropertyChanged;
    }
 }
