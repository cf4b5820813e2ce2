using System;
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
      get { return this._maxConflict; }
    }

    public List<WeekAndDayItem> WeekItems
    {
      get { return this._conflictItems; }
    }

    /// <summary>
    /// Whether the item (items come sorted by top) starts before a member of the group ends.
    /// </summary>
    public bool IsConflict(WeekAndDayItem item)
    {
      double top = Canvas.GetTop(item);
      return this._conflictItems.Exists(w => top < Canvas.GetTop(w) + w.Height);
    }

    public void Add(WeekAndDayItem item)
    {
      this._conflictItems.Add(item);
    }

    /// <summary>
    /// Sets the group's items (sorted by top) side by side: each goes into the first column whose
    /// last item has ended, so the column count is the most items that overlap at one time.
    /// </summary>
    public void Arrange(double left, double width)
    {
      List<double> ends = new List<double>();
      int[] columns = new int[this._conflictItems.Count];
      for (int i = 0; i < columns.Length; i++)
      {
        double top = Canvas.GetTop(this._conflictItems[i]);
        int column = ends.FindIndex(end => end <= top);
        if (column < 0)
        {
          column = ends.Count;
          ends.Add(0);
        }
        ends[column] = top + this._conflictItems[i].Height;
        columns[i] = column;
      }
      this._maxConflict = Math.Max(1, ends.Count);
      for (int i = 0; i < columns.Length; i++)
      {
        this._conflictItems[i].Width = width / this._maxConflict;
        Canvas.SetLeft(this._conflictItems[i], left + columns[i] * width / this._maxConflict);
      }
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
