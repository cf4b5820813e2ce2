using System;


namespace PriviZo.Core.Provider.UI.FileManager
{
    /// <summary>
    /// Event-argument type that adds no data beyond the base EventArgs.
    /// </summary>
    public class FilePropertyEventArgs:EventArgs
    {
    }
}
