using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel
{
    /// <summary>
    /// Represents an item in a TreeView that contains a collection of child items.
    /// </summary>
    public class TreeViewItemViewModel : INotifyPropertyChanged
    {
        #region Data Members

        /// <summary>
        /// One shared placeholder child. Putting it into a node's Children makes the tree show an
        /// expander before the real children are loaded.
        /// </summary>
        static readonly TreeViewItemViewModel DummyChild = new TreeViewItemViewModel();

        readonly ObservableCollection<TreeViewItemViewModel> _Children;
        readonly TreeViewItemViewModel _Parent;

        bool _IsExpanded;
        bool _IsSelected;

        #endregion // Data Members

        #region Constructors

        /// <summary>
        /// This constructor leaves _Children and _Parent null; only the protected constructor
        /// creates the collection.
        /// </summary>
        public TreeViewItemViewModel()
        {
        }

        /// <summary>
        /// A null parent marks a root node. With lazyLoadChildren, Children holds just the
        /// placeholder until LoadChildren fills it.
        /// </summary>
        protected TreeViewItemViewModel(TreeViewItemViewModel parent, bool lazyLoadChildren)
        {
            _Parent = parent;

            _Children = new ObservableCollection<TreeViewItemViewModel>();

            if (lazyLoadChildren)
                _Children.Add(DummyChild);
        }

        #endregion // Constructors

        #region Properties

        public TreeViewItemViewModel Parent
        {
            get { return _Parent; }
        }

        public ObservableCollection<TreeViewItemViewModel> Children
        {
            get { return _Children; }
        }

        /// <summary>
        /// True while the placeholder is still the only child, meaning the children have not been
        /// loaded yet.
        /// </summary>
        public bool HasDummyChild
        {
            get { return Children.Count == 1 && Children[0] == DummyChild; }
        }

        /// <summary>
        /// Gets/sets whether the TreeViewItem 
        /// associated with this object is expanded.
        /// The first expansion loads the children; expanding a node expands its parents too.
        /// </summary>
        public bool IsExpanded
        {
            get { return _IsExpanded; }
            set
            {
                if (value != _IsExpanded)
                {
                    _IsExpanded = value;
                    OnPropertyChanged("IsExpanded");
                }

                if (_IsExpanded && _Parent != null)
                    _Parent.IsExpanded = true;

                if (HasDummyChild)
                {
                    Children.Remove(DummyChild);
                    LoadChildren();
                }
            }
        }

        /// <summary>
        /// Gets/sets whether the TreeViewItem 
        /// associated with this object is selected.
        /// </summary>
        public bool IsSelected
        {
            get { return _IsSelected; }
            set
            {
                if (value != _IsSelected)
                {
                    _IsSelected = value;
                    OnPropertyChanged("IsSelected");
                }
            }
        }

        #endregion // Properties

        #region Public Methods

        public virtual void AddChild()
        {
        }

        public virtual void Delete()
        {
        }

        public virtual void Rename()
        {
        }

        #endregion // Public Methods

        #region Protected Virtuals

        /// <summary>
        /// Invoked when the child items need to be loaded on demand.
        /// Subclasses can override this to populate the Children collection.
        /// </summary>
        protected virtual void LoadChildren()
        {
        }

        #endregion // Protected Virtuals

        #region INotifyPropertyChanged Members

        /// <summary>
        /// Raised when a public property of this object is set.
        /// </summary>        
        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        #endregion // INotifyPropertyChanged Members
    }
}
