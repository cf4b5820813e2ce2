namespace PriviZo.Platform.iPhone.iPhoneUI.Application
{
    public partial class InstallQueue
    {
        public InstallQueue()
        {
            InitializeComponent();
        }
    }
}
