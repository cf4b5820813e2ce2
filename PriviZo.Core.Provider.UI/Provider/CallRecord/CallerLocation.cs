namespace PriviZo.Core.Provider.CallRecord
{
    /// <summary>
    /// 号码归属地: where a number is registered.
    /// </summary>
    public class CallerLocation
    {
        public string Province { get; set; }

        public string City { get; set; }
    }
}
