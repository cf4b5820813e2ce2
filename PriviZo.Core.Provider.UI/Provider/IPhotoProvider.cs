using System.Collections.Generic;
using PriviZo.Core.Framework;

namespace PriviZo.Core.Provider
{
    /// <summary>
    /// The phone's photo albums, got by PhotoControl through IApplication.GetProvider. Photos are
    /// handed out as local copies (file paths) of the phone's files.
    /// </summary>
    public interface IPhotoProvider : IProvider
    {
        IList<string> GetAlbums();
        IList<string> GetPhotos(string album);
        void AddPhoto(string album, string file);
        /// <summary>Writes the changed local copy back to the phone.</summary>
        void SavePhoto(string photo);
        void MovePhoto(string photo, string album);
        void DeletePhoto(string photo);
        void SetWallpaper(string file);
    }
}
