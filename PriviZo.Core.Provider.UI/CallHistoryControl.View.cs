/*
 * Builds the layout in code: toolbar top, type list left, totals bottom, category label, then the
 * call grid filling the rest.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using WPFUILib;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// The view of CallHistoryControl, built in code: the control declares its elements itself.
    /// </summary>
    public partial class CallHistoryControl
    {
        private void InitializeComponent()
        {
            StackPanel toolBar = new StackPanel { Orientation = Orientation.Horizontal };
            foreach (RichCommandButton button in new[] {
                btnAdd = new RichCommandButton(), btnSms = new RichCommandButton(), btnDel = new RichCommandButton(),
                btnExport = new RichCommandButton(), btnRefresh = new RichCommandButton(), btnSyc = new RichCommandButton() })
            {
                button.Margin = new Thickness(2);
                toolBar.Children.Add(button);
            }
            DockPanel.SetDock(toolBar, Dock.Top);

            lbType = new ListBox { Width = 150 };
            foreach (ListBoxItem item in new[] {
                lbiTypeAll = new ListBoxItem(), lbiTypeInAccept = new ListBoxItem(), lbiTypeInMissed = new ListBoxItem(),
                lbiTypeOutAccept = new ListBoxItem(), lbiTypeOutMissed = new ListBoxItem() })
                lbType.Items.Add(item);
            lbType.SelectedItem = lbiTypeAll;
            DockPanel.SetDock(lbType, Dock.Left);

            StackPanel totals = new StackPanel { Orientation = Orientation.Horizontal };
            foreach (TextBlock text in new[] {
                lblTotAll = new TextBlock(), txtTotAll = new TextBlock(), lblTotIn = new TextBlock(),
                txtTotIn = new TextBlock(), lblTotOut = new TextBlock(), txtTotOut = new TextBlock() })
            {
                text.Margin = new Thickness(2, 2, 8, 2);
                totals.Children.Add(text);
            }
            DockPanel.SetDock(totals, Dock.Bottom);

            lblCategory = new TextBlock { FontWeight = FontWeights.Bold, Margin = new Thickness(4) };
            DockPanel.SetDock(lblCategory, Dock.Top);

            FrameworkElementFactory image = new FrameworkElementFactory(typeof(System.Windows.Controls.Image));
            image.SetBinding(System.Windows.Controls.Image.SourceProperty, new Binding("CallType"));
            image.SetValue(FrameworkElement.WidthProperty, 16.0);
            GridView view = new GridView();
            view.Columns.Add(typeCln = new GridViewColumn { Width = 30, CellTemplate = new DataTemplate { VisualTree = image } });
            view.Columns.Add(colHeaderName = new GridViewColumn { Width = 120, DisplayMemberBinding = new Binding("Name") });
            view.Columns.Add(colHeaderStartTime = new GridViewColumn { Width = 130, DisplayMemberBinding = new Binding("CallTime") });
            view.Columns.Add(colHeaderDuration = new GridViewColumn { Width = 80, DisplayMemberBinding = new Binding("Duration") });
            view.Columns.Add(colHeaderNumber = new GridViewColumn { Width = 120, DisplayMemberBinding = new Binding("Number") });
            view.Columns.Add(colHeaderLocation = new GridViewColumn { Width = 120, DisplayMemberBinding = new Binding("Location") });
            lstInfo = new ListView { View = view };

            DockPanel root = new DockPanel();
            root.Children.Add(toolBar);
            root.Children.Add(lbType);
            root.Children.Add(totals);
            root.Children.Add(lblCategory);
            root.Children.Add(lstInfo);
            Content = root;
        }
    }
}
