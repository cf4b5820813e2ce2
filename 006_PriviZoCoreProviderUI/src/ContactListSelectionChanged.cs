using System;

using PriviZo.Core.Base;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Carries no data; handlers learn of the change only from the event itself, not from these
    /// arguments.
    /// </summary>
    public class ContactListSelectionChanged:EventArgs
    {
    }
}
