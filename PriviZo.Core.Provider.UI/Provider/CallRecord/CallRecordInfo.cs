using System;

namespace PriviZo.Core.Provider.CallRecord
{
    /// <summary>
    /// 通话记录: one call of the phone's call log.
    /// </summary>
    public class CallRecordInfo
    {
        public CallType Type { get; set; }

        public string Number { get; set; }

        /// <summary>
        /// The name the phone logged with the call (empty for a stranger).
        /// </summary>
        public string Name { get; set; }

        public DateTime StartTime { get; set; }

        /// <summary>
        /// Seconds.
        /// </summary>
        public int Duration { get; set; }
    }
}
