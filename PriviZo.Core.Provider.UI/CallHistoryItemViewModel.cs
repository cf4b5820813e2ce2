using System.Windows.Media.Imaging;
using System.ComponentModel;
using System.Globalization;
using PriviZo.Core.Provider.CallRecord;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// A read-only view of one call record, its texts made by the call-history converters.
    /// It declares PropertyChanged but never raises it here.
    /// </summary>
    public class CallHistoryItemViewModel : INotifyPropertyChanged
    {
        public BitmapImage CallType { get;  }
        public string Name { get;  }
        public string CallTime { get;  }
        public string Duration { get;  }
        public string Number { get;  }
        public string Location { get;  }

        public CallRecordInfo Record { get; }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <param name="location">The number's location, as LocationToStringConverter gives it.</param>
        public CallHistoryItemViewModel(CallRecordInfo record, string location)
        {
            Record = record;
            CallType = (BitmapImage)new CallHistoryTypeToImageSourceConverter().Convert(record.Type, typeof(BitmapImage), null, CultureInfo.CurrentCulture);
            Name = string.IsNullOrEmpty(record.Name) ? record.Number : record.Name;
            CallTime = (string)new DateTimeConverter().Convert(record.StartTime, typeof(string), null, CultureInfo.CurrentCulture);
            Duration = (string)DurationConverter.Instance.Convert(record.Duration, typeof(string), null, CultureInfo.CurrentCulture);
            Number = record.Number;
            Location = location;
        }
    }
 }
