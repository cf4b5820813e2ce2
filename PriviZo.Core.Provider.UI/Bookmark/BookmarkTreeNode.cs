using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Timers;

namespace PriviZo.Core.Provider.UI.Bookmark
{
  public class BookmarkTreeNode : INotifyPropertyChanged
  {
    /// <summary>
    /// A node of BookmarkSelector's check-box tree: a folder or a bookmark. The parent link is
    /// settable only within the assembly.
    /// </summary>
    private bool _isChecked;

    private List<BookmarkTreeNode> _nodes;

    private BookmarkTreeNode _parent;

    private int _nodeType;

    private string _path;

    private string _name;

    private object _tag;

    public event PropertyChangedEventHandler PropertyChanged;

    internal BookmarkTreeNode Parent
    {
      set
      {
        this._parent = value;
      }
    }

    public int NodeType
    {
      get
      {
        return this._nodeType;
      }
      set
      {
        this._nodeType = value;
      }
    }

    public string Path
    {
      get
      {
        return this._path;
      }
      set
      {
        this._path = value;
      }
    }

    public string Name
    {
      get
      {
        return this._name;
      }
      set
      {
        this._name = value;
      }
    }

    public object Tag
    {
      get
      {
        return this._tag;
      }
      set
      {
        this._tag = value;
      }
    }

    public BookmarkTreeNode()
    {
      this._nodes = new List<BookmarkTreeNode>();
    }

    /// <summary>
    /// On the root: how many bookmarks (NodeType 1; folders are 0) of the tree are checked.
    /// </summary>
    public int SelectedCount
    {
      get
      {
        return this._selectedCount;
      }
      set
      {
        this._selectedCount = value;
        this.OnPropertyChanged("SelectedCount");
      }
    }

    /// <summary>
    /// Checking a node checks every node under it; a folder is checked while all its nodes are.
    /// </summary>
    public bool IsChecked
    {
      get
      {
        return this._isChecked;
      }
      set
      {
        this.SetChecked(value);
        for (BookmarkTreeNode parent = this._parent; parent != null; parent = parent._parent)
          parent.SetOwnChecked(parent._nodes.TrueForAll(node => node._isChecked));
      }
    }

    public List<BookmarkTreeNode> Nodes
    {
      get
      {
        return this._nodes;
      }
    }

    public BookmarkTreeNode Root
    {
      get
      {
        return this._parent == null ? this : this._parent.Root;
      }
    }

    private void SetChecked(bool value)
    {
      foreach (BookmarkTreeNode node in this._nodes)
        node.SetChecked(value);
      this.SetOwnChecked(value);
    }

    private void SetOwnChecked(bool value)
    {
      if (this._isChecked == value)
        return;
      this._isChecked = value;
      if (this._nodeType == 1)
        this.Root.SelectedCount += value ? 1 : -1;
      this.OnPropertyChanged("IsChecked");
    }

    private void OnPropertyChanged(string name)
    {
      if (this.PropertyChanged != null)
        this.PropertyChanged(this, new PropertyChangedEventArgs(name));
    }

    /// <summary>
    /// Static, so a single flag is shared by every node in every tree: set, it stops the tree's loading.
    /// </summary>
    internal static bool Stop = false;

    private int _selectedCount = 0;
  }
}
