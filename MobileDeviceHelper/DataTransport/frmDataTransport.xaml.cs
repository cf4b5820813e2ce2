/*
 * Hosts a four-page data transport guide. The constructor creates the TransportManager singleton
 * and builds the pages, with the finish page last. It binds the page list to mainGrid and starts
 * the first page. Every move to another page goes through Go, which updates mIndex, starts the new
 * page and moves the collection's default view so bound controls follow. The buttons only forward
 * to Prev, Next and Cancel.
 */
using System.Windows;
using System.Windows.Controls;
using WPFUILib;
using System.Collections.ObjectModel;
using System.Windows.Data;
using System.Windows.Interop;
using MobileDeviceHelper.DataTransport;

namespace MobileDeviceHelper.DataTransport
{
    public partial class frmDataTransport : WPFBaseForm, IGuide
    {
        private frmDataTransport(MobileDeviceHelper.DeamonManager dm)
        {
            this.InitializeComponent();
            // This must come before any navigation, since Next reads TransportManager.Instance.
            TransportManager.CreateInstance(dm);

            guideItems = new ObservableCollection<IGuideItem>();
            guideItems.Add(new WelcomeToRestore(this));
            guideItems.Add(new OutportSelector(this));
            guideItems.Add(new Inporting(this));
            // The finish page is kept by reference so Next can recognise the last page.
            ucFinish = new Finish(this);
            guideItems.Add(ucFinish);
             
            this.mainGrid.DataContext = guideItems;
            // Go is not used here, so the first page is started directly; mIndex is still 0 by
            // default.
            guideItems[0].Start();
        }

        private ObservableCollection<IGuideItem> guideItems;
        private Finish ucFinish;
        private int mIndex;

        public static void ShowForm(MobileDeviceHelper.DeamonManager dm)
        {
            new frmDataTransport(dm).Show();
        }

        public IGuideItem Current { get { return guideItems[mIndex]; } }

        /// <summary>Only the data choice goes back, to the phone choice.</summary>
        public bool Prev()
        {
            if (!(Current is OutportSelector)) return false;
            Current.Cancel();
            // OutportSelector sits at index 1, so this returns to the welcome page at index 0.
            return Go(mIndex - 1);
        }

        /// <summary>The import page goes on by itself once done; the last page finishes.</summary>
        public bool Next()
        {
            if (Current == ucFinish) return Finish();
            // The CanTransport check applies on every page except finish. The import page also
            // blocks until its own status is Done.
            if ((Current is Inporting && Current.Status != GuideItemStatus.Done) || !TransportManager.Instance.CanTransport) return false;
            Current.Done();
            return Go(mIndex + 1);
        }

        public bool Cancel()
        {
            Current.Cancel();
            this.Close();
            return true;
        }

        /// <summary>Skips to the finish page, which shows the error.</summary>
        public bool Error()
        {
            // Example: from index 1 with four pages, only index 2 is skipped, then Go(3) opens the
            // finish page. The page being left is neither cancelled nor skipped.
            for (int i = mIndex + 1; i < guideItems.Count - 1; i++)
                guideItems[i].Skip();
            return Go(guideItems.Count - 1);
        }

        public bool Finish()
        {
            Current.Done();
            this.Close();
            return true;
        }

        private bool Go(int index)
        {
            mIndex = index;
            Current.Start();
            // Moving the default view's current position makes controls bound to the collection's
            // current item show the new page.
            CollectionViewSource.GetDefaultView(guideItems).MoveCurrentToPosition(index);
            return true;
        }

        private void btnPrev_Click(object sender, RoutedEventArgs e)
        {
            Prev();
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            Next();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            Cancel();
        }
    }
}
