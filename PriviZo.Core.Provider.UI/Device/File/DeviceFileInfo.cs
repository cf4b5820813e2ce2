namespace PriviZo.Core.Device.File
{
    /// <summary>
    /// One file or folder of the phone.
    /// </summary>
    public class DeviceFileInfo
    {
        public string Name { get; set; }
        /// <summary>
        /// 绝对路径
        /// </summary>
        public string Path { get; set; }
        public bool IsFolder { get; set; }
    }
}
