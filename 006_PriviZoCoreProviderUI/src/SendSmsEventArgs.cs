using System;

using PriviZo.Core.Base;

namespace PriviZo.Core.Provider.UI
{
    /// <summary>
    /// Carries no data; a handler must get the message and recipients from elsewhere.
    /// </summary>
    public class SendSmsEventArgs:EventArgs
    {
    }
}
