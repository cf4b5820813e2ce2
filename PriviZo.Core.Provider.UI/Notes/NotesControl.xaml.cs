/*
 * Lists the phone's notes with a search box and an editor for the selected note. Loading and
 * saving run on one BackgroundWorker through Run, which stores the command and sets ViewEnabled to
 * false. ViewEnabled's change callback and the editor's text-changed handler both go through
 * UpdateButtons, so the controls are disabled while the worker runs and Save and Cancel are
 * enabled only while there are unsaved edits. A finished Save triggers Refresh, which reloads all
 * notes. Initialize must receive the framework in args[0] before the first Refresh, because
 * Refresh passes no arguments and relies on the provider kept from that call.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Data;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using System.Windows.Controls;
using System.ComponentModel;



using PriviZo.Core.Provider.Organizer;
using System.Windows.Interop;
using WPFUILib;
using Microsoft.Win32;
using System.Windows.Markup;

using System.Windows.Threading;

namespace PriviZo.Core.Provider.UI.Notes
{
    /// <summary>
    /// NoteControl.xaml 的交互逻辑
    /// </summary>
    public partial class NotesControl : UserControl, IComponentConnector
    { 
        #region Fields

        private BackgroundWorker _worker;
        /// <summary>
        /// The default is false, so the list, editor and search stay disabled until the first load
        /// completes.
        /// </summary>
        public static readonly DependencyProperty ViewEnabledProperty =
               DependencyProperty.Register("ViewEnabled", typeof(bool), typeof(NotesControl), 
               new PropertyMetadata(false, new PropertyChangedCallback(OnViewEnabledPropertyChanged)));

        private string currentCommand = string.Empty;
        /// <summary>
        /// Set by every change to the editor text and cleared by Save and UnDo; Save and Cancel are
        /// enabled only while it is true.
        /// </summary>
        private bool _dirty = false;
        private bool _firstCancel = true;
 
        #endregion

        #region 公共属性

        /// <summary>
        /// 禁用全部操作按钮标记，保存时用
        /// </summary>
        public bool ViewEnabled
        {
            get { return (bool)GetValue(ViewEnabledProperty); }
            set { SetValue(ViewEnabledProperty, value); }
        }

        #endregion

        private IApplication mApplication;
        private INoteProvider mNoteProvider;
        private LanguageService mLanguageService;

        public NotesControl()
        {
            InitializeComponent();
            _worker = new BackgroundWorker();
            _worker.DoWork += worker_DoWork;
            _worker.RunWorkerCompleted += worker_RunWorkerCompleted;
            // The property-changed callback fires only on a change, so the default disabled state
            // is applied here once by hand.
            UpdateButtons();
        }

        #region Public Methods
        /// <summary>
        /// args[0], where given, is the framework that hands in the phone's notes and the language;
        /// then the notes load in the background.
        /// </summary>
        public void Initialize(object[] args)
        {
            if (args.Length > 0)
            {
                mApplication = (IApplication)args[0];
                mNoteProvider = mApplication.GetProvider<INoteProvider>();
                mLanguageService = mApplication.GetService<LanguageService>();
                // The lambda cannot be removed later. Refresh skips this block because its args
                // are empty, so the handler is added once per Initialize call that has arguments.
                mLanguageService.LanguageChanged += (s, e) => SetInterface();
                SetInterface();
            }
            // This runs for an empty args array too, which is how Refresh reloads.
            Run("Load", null);
        }
        #endregion

        #region Private Methods
        private void SetInterface()
        {
            global::Language.Resources.Culture = mLanguageService.Culture;
            button_Save.Content = global::Language.Resources.Notes_Save;
            button_Cancel.Content = global::Language.Resources.Common_Cancel;
            txtSearch.ToolTip = global::Language.Resources.Notes_Search;
        }

        private void Run(string command, INote note)
        {
            currentCommand = command;
            // While the worker runs, the disabled list, editor and Save button keep the user from
            // starting a second run on the busy worker.
            ViewEnabled = false;
            _worker.RunWorkerAsync(new BookmarkUserState { Command = command, Tag = note });
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            BookmarkUserState state = (BookmarkUserState)e.Argument;
            // Any command other than "Save" loads the notes.
            if (state.Command == "Save")
                mNoteProvider.SaveNote((INote)state.Tag);
            else
                e.Result = mNoteProvider.GetNotes();
        }

        /// <summary>
        /// A saved note is shown again as the phone now holds it; loaded notes keep the selection
        /// where the note is still there.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // This is reset before the error check, so a failed run still enables the view again.
            ViewEnabled = true;
            if (e.Error != null)
            {
                MessageBox.Show(e.Error.Message);
                return;
            }
            if (currentCommand == "Save")
            {
                // The reload's completion takes the load path below, since Run sets currentCommand
                // to "Load".
                Refresh();
                return;
            }
            // The selection is taken before the source is replaced. Reselection succeeds only if
            // the new list holds an item equal to the old selected note.
            object selected = lstNotes.SelectedItem;
            lstNotes.ItemsSource = (List<INote>)e.Result;
            // A new source gets a new default view without the filter, so the search is applied
            // again.
            Filter();
            // Setting SelectedItem raises SelectionChanged, which runs UnDo and loads the note's
            // text into the editor.
            lstNotes.SelectedItem = selected;
        }

        private void Save()
        {
            INote note = lstNotes.SelectedItem as INote;
            if (note == null)
                return;
            // The note object is updated in memory before the background save.
            note.Content = txtContent.Text;
            _dirty = false;
            // Run sets ViewEnabled to false, whose callback runs UpdateButtons, so the buttons
            // need no separate update here.
            Run("Save", note);
        }

        /// <summary>
        /// Drops the edits: the note's text as last saved.
        /// </summary>
        private void UnDo()
        {
            INote note = lstNotes.SelectedItem as INote;
            // Setting Text raises TextChanged, which sets _dirty; it is cleared again below, and
            // the order matters.
            txtContent.Text = note == null ? string.Empty : note.Content;
            _dirty = false;
            UpdateButtons();
        }

        /// <summary>
        /// Lists the notes whose text holds the search text, in any case.
        /// </summary>
        private void Filter()
        {
            string text = txtSearch.Text;
            // This is the view the list shows. It is null while ItemsSource is null, before the
            // first load, and then nothing is filtered.
            ICollectionView view = CollectionViewSource.GetDefaultView(lstNotes.ItemsSource);
            if (view != null)
                view.Filter = o => ((INote)o).Content.IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0;
        }

        private void UpdateButtons()
        {
            // For example, typing while idle gives true && true, which enables Save and Cancel;
            // during a run both are off whatever _dirty is.
            button_Save.IsEnabled = button_Cancel.IsEnabled = ViewEnabled && _dirty;
            lstNotes.IsEnabled = txtContent.IsEnabled = txtSearch.IsEnabled = ViewEnabled;
        }

        private static void OnViewEnabledPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((NotesControl)d).UpdateButtons();
        }


        /// <summary>
        /// 刷新
        /// </summary>
        private void Refresh()
        {
            // An empty array skips the framework setup in Initialize and reloads with the provider
            // already kept.
            Initialize(new object[0]);
        }
		
        #endregion private method

        #region Event Handle

        private void button_Save_Click(object sender, RoutedEventArgs e)
        {
            Save();
        }

        private void button_Cancel_Click(object sender, RoutedEventArgs e)
        {
            UnDo();
        }

        private void lstNotes_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Changing the selection drops the previous note's unsaved edits without asking.
            UnDo();
        }

        private void txtContent_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Any text change counts as an edit, including one made by UnDo before it clears the
            // flag again.
            _dirty = true;
            UpdateButtons();
        }

        void txtSearch_TextChanged(object sender, TextChangedEventArgs e)
        {
            Filter();
        }
        #endregion

    }
}
