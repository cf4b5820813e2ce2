using System;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Event-argument type that adds no data beyond the base EventArgs.
    /// </summary>
    public class GroupListSelectionChanged:EventArgs
    {
    }
}
