using System;

namespace PriviZo.Core.DownloadCenter
{
  /// <summary>
  /// Base of a download center item: its edit bracket and transfer state. The download server hands
  /// its items to the suite by reference over remoting.
  /// </summary>
  public abstract class CommonItem : MarshalByRefObject
  {
    protected bool isEdit;
    protected bool started;
    protected DateTime lastReception;
    protected DateTime lastUpdateProgress;
    protected TimeSpan left;
    protected long completedSize;

    public abstract void BeginEdit();

    public abstract void EndEdit();
  }
}
