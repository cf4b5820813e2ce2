/*
 * A five-step wizard that restores data from a backup of the phone. Each step is an IGuideItem
 * with its own page and work function. A step's Next runs its work with the previous step's
 * result, moves on only when that result is not null, and stores it in mResults. Check boxes in
 * pnlSteps mark the steps passed and let the user go back. The last step's Done runs its work and
 * then raises Cancel to close the wizard.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Data;
using System.Windows.Input;
using Language;
using PriviZo.Core.Provider.Backup;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// DataRestoreControl.xaml 的交互逻辑
    /// </summary>
    public partial class DataRestoreControl : UserControl
    {
        /// <summary>
        /// Kept in step order, so a guide's index is its step number and its check box's position
        /// in pnlSteps.
        /// </summary>
        List<IGuideItem> guides;

        /// <summary>
        /// The argument for the shown step's Do: the previous step's result, or null on the first
        /// step.
        /// </summary>
        object preResult = null;

        public DataRestoreControl()
        {
            InitializeComponent();

            guides = new List<IGuideItem>();
            guides.AddRange(CreateGuides());

            // Each check box is tagged with its step, so StepCheckBox_Click can find the step's
            // index. This needs at least five guides, and CreateGuides returns five.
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

            foreach (UIElement item in pnlSteps.Children)
                ((CheckBox)item).Click += StepCheckBox_Click;
            foreach (IGuideItem guide in guides)
            {
                guide.Next += Guide_Next;
                guide.Cancel += Guide_Cancel;
                guide.Done += Guide_Done;
            }
            ShowGuide(0);
        }

        /// <summary>
        /// The guide over the backups of the connected phone.
        /// </summary>
        public DataRestoreControl(IBackupProvider provider)
            : this()
        {
            // The parameterless constructor runs first and creates lstBackup in CreateGuides. Only
            // then are the backups listed and the first one selected.
            mProvider = provider;
            lstBackup.ItemsSource = mProvider.GetBackupFiles();
            lstBackup.SelectedIndex = 0;
        }

        /// <summary>
        /// The guide ends through Cancel, when it is done too.
        /// </summary>
        public event EventHandler Cancel;

        private IBackupProvider mProvider;
        /// <summary>
        /// Index of the step being shown.
        /// </summary>
        private int mCurrent;
        /// <summary>
        /// What each step passed so far gave, so a step gone back to gets its argument again.
        /// </summary>
        private readonly List<object> mResults = new List<object>();

        private ListBox lstBackup;
        private StackPanel pnlKinds;
        private TextBlock txtConfirm;
        private TextBlock txtResult;

        /// <summary>
        /// The five steps: choose a backup, choose its data, confirm, restore, finish. A step whose
        /// work gives nothing is not left.
        /// </summary>
        private IGuideItem[] CreateGuides()
        {
            // The pages are created here so that the later steps' work functions can read and fill
            // them.
            lstBackup = new ListBox();
            pnlKinds = new StackPanel();
            txtConfirm = new TextBlock { TextWrapping = TextWrapping.Wrap };
            txtResult = new TextBlock { TextWrapping = TextWrapping.Wrap };
            // Results flow from step to step: the backup step gives the file name, the data step
            // gives { file, kinds }, confirm passes that through, restore gives the restored
            // count, and finish passes it through. Only the finish step passes true as its third
            // argument.
            return new IGuideItem[]
            {
                new DataRestoreStep(global::Language.Resources.DataRestore_StepBackup, lstBackup, false, arg => ChooseBackup()),
                new DataRestoreStep(global::Language.Resources.DataRestore_StepData, pnlKinds, false, arg => ChooseKinds((string)arg)),
                new DataRestoreStep(global::Language.Resources.DataRestore_StepConfirm, txtConfirm, false, arg => arg),
                new DataRestoreStep(global::Language.Resources.DataRestore_StepRestore, new TextBlock { Text = global::Language.Resources.DataRestore_RestoreHint, TextWrapping = TextWrapping.Wrap }, false, arg => RestoreData((object[])arg)),
                new DataRestoreStep(global::Language.Resources.DataRestore_StepFinish, txtResult, true, arg => arg)
            };
        }

        /// <summary>
        /// The chosen backup; its kinds of data become the next step's check items.
        /// </summary>
        private object ChooseBackup()
        {
            string file = lstBackup.SelectedItem as string;
            // With no backup selected the result is null, so the wizard stays on this step.
            if (file == null) return null;
            // The kinds are rebuilt each time the step is passed, all checked, so going back
            // discards the earlier choice.
            pnlKinds.Children.Clear();
            foreach (string kind in mProvider.GetBackupKinds(file))
                pnlKinds.Children.Add(new DataRestoreCheckItem { Title = kind, Checked = true });
            return file;
        }

        private object ChooseKinds(string file)
        {
            List<string> kinds = new List<string>();
            foreach (DataRestoreCheckItem item in pnlKinds.Children)
                if (item.Checked) kinds.Add(item.Title);
            // Unchecking every kind keeps the wizard on this step.
            if (kinds.Count == 0) return null;
            // For kinds Contacts and Sms, the confirmation text gets "Contacts, Sms" and the file
            // name.
            txtConfirm.Text = string.Format(global::Language.Resources.DataRestore_Confirm, string.Join(", ", kinds.ToArray()), file);
            return new object[] { file, kinds };
        }

        private object RestoreData(object[] arg)
        {
            // The wait cursor is shown during the restore. finally clears it even if Restore
            // throws, and the exception then leaves mResults and the shown step unchanged.
            Cursor = Cursors.Wait;
            try
            {
                // Conflicting files are resolved through a resolver owned by this control's
                // window.
                int count = mProvider.Restore((string)arg[0], (List<string>)arg[1], RestoreFileConflictForm.CreateResolver(Window.GetWindow(this)));
                txtResult.Text = string.Format(global::Language.Resources.DataRestore_Result, count);
                // The count is returned boxed, so even 0 is not null and the wizard moves on.
                return count;
            }
            finally
            {
                Cursor = null;
            }
        }

        /// <summary>
        /// Shows a step; the check boxes of the steps before it are checked.
        /// </summary>
        private void ShowGuide(int index)
        {
            mCurrent = index;
            // The results of this step and later steps are dropped. For example, going back from
            // step 3 to step 1 leaves only the backup file in mResults, and preResult becomes that
            // file name.
            mResults.RemoveRange(index, mResults.Count - index);
            preResult = index == 0 ? null : mResults[index - 1];
            FrameworkElement page = (FrameworkElement)guides[index];
            // The page is bound to the canvas's actual size, so it fills the canvas when resized.
            page.SetBinding(WidthProperty, new Binding("ActualWidth") { Source = guideCanvas });
            page.SetBinding(HeightProperty, new Binding("ActualHeight") { Source = guideCanvas });
            guideCanvas.Children.Clear();
            guideCanvas.Children.Add(page);
            for (int i = 0; i < pnlSteps.Children.Count; i++)
                ((CheckBox)pnlSteps.Children[i]).IsChecked = i < index;
        }

        private void Guide_Next(object sender, EventArgs e)
        {
            // The sender must be the shown step, because preResult belongs to it.
            object result = ((IGuideItem)sender).Do(preResult);
            if (result == null) return;
            mResults.Add(result);
            ShowGuide(mCurrent + 1);
        }

        private void Guide_Done(object sender, EventArgs e)
        {
            ((IGuideItem)sender).Do(preResult);
            Guide_Cancel(sender, e);
        }

        private void Guide_Cancel(object sender, EventArgs e)
        {
            if (Cancel != null)
                Cancel(this, EventArgs.Empty);
        }

        /// <summary>
        /// A click on a step passed goes back to it; the others keep their state.
        /// </summary>
        private void StepCheckBox_Click(object sender, RoutedEventArgs e)
        {
            // A click on a passed step goes back to it. A click on the current or a later step
            // shows the current one again, which resets the check box the click toggled. mResults
            // is not changed, since its count already equals mCurrent.
            int index = guides.IndexOf((IGuideItem)((CheckBox)sender).Tag);
            if (index < mCurrent)
                ShowGuide(index);
            else
                ShowGuide(mCurrent);
        }
    }

}
