/*
 * Describes a cab file by its path. The constructor stores the path, then calls GetCabInfo with it
 * to fill in the remaining details. Name, application and company can be read, Size can only be
 * set, and InstallName always returns "cmd".
 */
#region using Directives


using PriviZo.Platform.WM.WMInterface;

#endregion

namespace PriviZo.Platform.WM.WMProvider.Application
{
    public partial class Cabinet
    {
        private long size = 0;
        private string fileName = string.Empty;
        private string applicationName = string.Empty;
        private string companyName = string.Empty;

        public Cabinet(string path)
        {
            this.fileName = path;
            GetCabInfo(path);
        }

        public long Size { set { size = value;} }
        public string FileName { get { return fileName; } }
        public string ApplicationName { get { return applicationName; } }
        public string CompanyName { get { return companyName; } }
        public string InstallName { get { return "cmd"; } }
    }
}
