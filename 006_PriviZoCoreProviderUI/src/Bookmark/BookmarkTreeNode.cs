using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Timers;

namespace PriviZo.Core.Provider.UI.Bookmark
{
  public class BookmarkTreeNode : INotifyPropertyChanged
  {
    /// <summary>
    /// Each node keeps its own checked state, and the parent link is settable only within the
    /// assembly.
    /// </summary>
    private bool _isChekced;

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
      set
      {
        this._nodeType = value;
      }
    }

    public string Path
    {
      set
      {
        this._path = value;
      }
    }

    public string Name
    {
      set
      {
        this._name = value;
      }
    }

    public object Tag
    {
      set
      {
        this._tag = value;
      }
    }

    public int SelectedCount
    {
      get;
      set;
    }

    public bool IsChecked
    {
      get;
      set;
    }

    public List<BookmarkTreeNode> Nodes
    {
      get;
    }

    public BookmarkTreeNode Root
    {
      get;
    }

    /// <summary>
    /// Static, so a single flag is shared by every node in every tree.
    /// </summary>
    internal static bool Stop = false;

    private int _selectedCount = 0;
  }
}
