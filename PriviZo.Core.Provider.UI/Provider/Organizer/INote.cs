using System;

namespace PriviZo.Core.Provider.Organizer
{
    /// <summary>
    /// A note of the phone.
    /// </summary>
    public interface INote
    {
        string Content { get; set; }
        DateTime ModifiedTime { get; }
    }
}
