/*
 * A download entry that starts unstarted, with minimum timestamps and zero remaining time and
 * size, and keeps an edit flag that BeginEdit sets and EndEdit clears.
 */
using System;

namespace PriviZo.Core.DownloadCenter
{
  public class DownloadTask : CommonItem
  {
    public DownloadTask()
    {
      this.isEdit = false;
      this.started = false;
      this.lastReception = DateTime.MinValue;
      this.lastUpdateProgress = DateTime.MinValue;
      this.left = TimeSpan.Zero;
      this.completedSize = 0L;
    }

    public override void BeginEdit()
    {
      this.isEdit = true;
    }

    public override void EndEdit()
    {
      this.isEdit = false;
    }

    /// <summary>
    /// Write-only: the stored size can't be read back through this property.
    /// </summary>
    public long CompletedSize
    {
      set
      {
        this.completedSize = value;
      }
    }
  }
}
