namespace PriviZo.Core.Provider.CallRecord
{
    /// <summary>
    /// 通话类型 (the kinds CallHistoryControl lists: lbiTypeInAccept ... lbiTypeOutMissed).
    /// </summary>
    public enum CallType
    {
        InAccept,
        InMissed,
        OutAccept,
        OutMissed
    }
}
