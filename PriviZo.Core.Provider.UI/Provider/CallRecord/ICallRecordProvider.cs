using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.CallRecord
{
    /// <summary>
    /// The phone's call log and the caller-location look-up, got by CallHistoryControl and
    /// CallerLocControl through IApplication.GetProvider.
    /// </summary>
    public interface ICallRecordProvider : IProvider
    {
        List<CallRecordInfo> GetCallRecords();

        bool DeleteCallRecord(CallRecordInfo record);

        /// <summary>
        /// The number's location; null when it is not known.
        /// </summary>
        CallerLocation GetLocation(string number);
    }
}
