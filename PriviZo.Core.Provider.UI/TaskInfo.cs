namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// A ringtone taken from the online catalogue: where it comes from and where it is saved.
    /// </summary>
    public class TaskInfo
    {
        public string Url { get; set; }
        public string SavePath { get; set; }
    }
}
