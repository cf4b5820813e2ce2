using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Ink;
using System.Windows.Media.Animation;

namespace PriviZo.Core.Provider.UI
{
  internal class ConflictItems
  {
    private WeekAndDayItem _topItem;

    private int _maxConflict;

    private List<WeekAndDayItem> _conflictItems;

    private List<ConflictZone> _ltConflictZone;

    /// <summary>
    /// The given item becomes both the top item and the only member, so the maximum conflict count
    /// starts at 1.
    /// </summary>
    public ConflictItems(WeekAndDayItem citem)
    {
      this._maxConflict = 1;
      this._conflictItems = new List<WeekAndDayItem>();
      this._ltConflictZone = new List<ConflictZone>();
      this._topItem = citem;
      this._conflictItems.Add(this._topItem);
    }

    public int MaxConflict
    {
      get;
    }

    public List<WeekAndDayItem> WeekItems
    {
      get;
    }
  }

  internal class ConflictZone
  {
    private int _conflictCount;

    private double _y1;

    private double _y2;

    /// <summary>
    /// A new zone starts at two conflicting items. y1 and y2 are stored as given, without ordering.
    /// </summary>
    public ConflictZone(double y1, double y2)
    {
      this._conflictCount = 2;
      this._y1 = y1;
      this._y2 = y2;
    }

    public int ConflictCount
    {
      set
      {
        this._conflictCount = value;
      }
    }

    public double Y1
    {
      set
      {
        this._y1 = value;
      }
    }

    public double Y2
    {
      set
      {
        this._y2 = value;
      }
    }
  }
}
