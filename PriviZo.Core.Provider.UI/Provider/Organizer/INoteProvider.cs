using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider.Organizer
{
    /// <summary>
    /// The phone's notes, got by NotesControl through IApplication.GetProvider.
    /// </summary>
    public interface INoteProvider : IProvider
    {
        List<INote> GetNotes();
        void SaveNote(INote note);
    }
}
