namespace PriviZo.Core.Provider.Message
{
    /// <summary>
    /// 短信文件夹 (inbox, sent, drafts, ...)
    /// </summary>
    public class SMSFolder
    {
        public byte[] Id { get; set; }

        public string Name { get; set; }

        public string Path { get; set; }
    }
}
