/*
 * Declares an empty static helper class and a log severity scale where larger values mean more
 * severe levels.
 */
using System.Runtime.CompilerServices;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Windows.Forms;

namespace PriviZo.Core.DownloadCenter
{
  public static class PathHelper
  {
  }

  public enum LogLevel
  {
    Fatal = 110000,
    Error = 80000,
    Warn = 60000,
    Info = 40000,
    Debug = 30000,
  }
}
