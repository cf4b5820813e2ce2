using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Collections.ObjectModel;
using System.Windows.Interop;
using MobileDeviceHelper.DataTransport;

namespace MobileDeviceHelper.DataTransport
{
    public partial class frmDataTransport : WPFBaseForm, IGuide
    {
        private frmDataTransport(MobileDeviceHelper.DeamonManager dm)
        {
            this.InitializeComponent();
            // Must be set up before the pages are built, since each page is given this wizard and
            // may use the transport manager.
            TransportManager.CreateInstance(dm);

            guideItems = new ObservableCollection<IGuideItem>();
            guideItems.Add(new WelcomeToRestore(this));
            guideItems.Add(new OutportSelector(this));
            guideItems.Add(new Inporting(this));
            // Kept in its own field so the finish page can be reached directly without searching
            // the list.
            ucFinish = new Finish(this);
            guideItems.Add(ucFinish);
             
            // Bound after every page is added so the view sees the full set of steps.
            this.mainGrid.DataContext = guideItems;
            // Only the first page starts here; later pages start through Next.
            guideItems[0].Start();
        }
    }
}
