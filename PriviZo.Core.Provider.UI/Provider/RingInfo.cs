namespace PriviZo.Core.Provider
{
    /// <summary>
    /// A ringtone on the phone, as IMediaHelper hands it out.
    /// </summary>
    public class RingInfo
    {
        public string Name { get; set; }
        /// <summary>The local copy of the phone's file.</summary>
        public string Path { get; set; }
        public long Size { get; set; }
        public bool IsSystem { get; set; }
    }
}
