using System;
using System.Windows;
using System.Windows.Controls;

using WPFUILib;
using PriviZo.Core.Provider.Backup;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// RestoreFileConflictForm.xaml 的交互逻辑
    /// </summary>
    public partial class RestoreFileConflictForm : WPFBaseForm
    {
        public RestoreFileConflictForm(string fileName)
        {
            InitializeComponent();
            lblInfo.Text = string.Format(global::Language.Resources.RestoreFileConflictForm_Info, fileName);
            btnSure.Click += btnSure_Click;
        }

        /// <summary>
        /// The user's choice; a form closed without it skips the file.
        /// </summary>
        public RestoreConflictMode ConflictMode { get; private set; } = RestoreConflictMode.Skip;

        /// <summary>
        /// The choice holds for the rest of the restore.
        /// </summary>
        public bool SameToAll { get; private set; }

        private void btnSure_Click(object sender, RoutedEventArgs e)
        {
            ConflictMode = rbCover.IsChecked == true ? RestoreConflictMode.Cover
                : rbSkip.IsChecked == true ? RestoreConflictMode.Skip : RestoreConflictMode.Add;
            SameToAll = chkSameToAll.IsChecked == true;
            Close();
        }

        /// <summary>
        /// Asks the user, on owner's thread, how to settle each file of a restore that is already on
        /// the phone; a choice for all is given again without asking.
        /// </summary>
        public static Func<string, RestoreConflictMode> CreateResolver(Window owner)
        {
            RestoreConflictMode? forAll = null;
            return fileName =>
            {
                if (forAll.HasValue) return forAll.Value;
                RestoreConflictMode mode = RestoreConflictMode.Skip;
                owner.Dispatcher.Invoke(new Action(() =>
                {
                    RestoreFileConflictForm form = new RestoreFileConflictForm(fileName) { Owner = owner };
                    form.ShowDialog();
                    mode = form.ConflictMode;
                    if (form.SameToAll) forAll = mode;
                }));
                return mode;
            };
        }
    }
}
