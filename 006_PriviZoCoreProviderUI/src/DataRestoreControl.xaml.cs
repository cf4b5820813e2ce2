using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using ParsingModel.Provider.Repository;
using Language;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// DataRestoreControl.xaml 的交互逻辑
    /// </summary>
    public partial class DataRestoreControl : UserControl
    {
        /// <summary>
        /// The guide entries. Each step check box keeps its entry in Tag, so a click can find it.
        /// </summary>
        List<IGuideItem> guides;

        object preResult = null;

        public DataRestoreControl()
        {
            InitializeComponent();

            guides = new List<IGuideItem>();

            // One check box is added per guide entry, in index order 0 to 4, so the panel order
            // matches the guide order.
            CheckBox item1 = new CheckBox();
            item1.Content = guides[0].Title;
            item1.Tag = guides[0];
            pnlSteps.Children.Add(item1);

            CheckBox item2 = new CheckBox();
            item2.Content = guides[1].Title;
            item2.Tag = guides[1];
            pnlSteps.Children.Add(item2);

            CheckBox item3 = new CheckBox();
            item3.Content = guides[2].Title;
            item3.Tag = guides[2];
            pnlSteps.Children.Add(item3);

            CheckBox item4 = new CheckBox();
            item4.Content = guides[3].Title;
            item4.Tag = guides[3];
            pnlSteps.Children.Add(item4);

            CheckBox item5 = new CheckBox();
            item5.Content = guides[4].Title;
            item5.Tag = guides[4];
            pnlSteps.Children.Add(item5);
        }

        public event EventHandler Cancel;
    }

}
