using System.Collections;
using System.Collections.Generic;
using PriviZo.Core.Provider.UI;

namespace PriviZo.JigCore
{
    /// <summary>
    /// The download center's resources behind MyResourceControl, handed in by its caller.
    /// </summary>
    public interface IMyResource
    {
        /// <summary>The resource folder tree.</summary>
        IEnumerable<ResourceFolderInfo> Folders { get; }

        /// <summary>The folder where the resources are saved.</summary>
        string ResourceFolder { get; }

        IEnumerable GetResources(ResourceFolderInfo folder);

        /// <summary>Starts downloading the resource (one of GetResources' items).</summary>
        void Download(object resource);
    }
}
