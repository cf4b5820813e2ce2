// Stand-in for a connected phone behind IDeviceProxy (the suite's device layer talks to the real
// handset): its data lives in a folder, one file a function (AddressBook.txt, MSG.txt, ...).
// Export writes a package (a zip) of the files of the chosen functions; Import puts them back.
using System;
using System.IO;
using System.IO.Compression;
using PriviZo.Core.RemotingIpc;

namespace Phone
{
    public class FolderPhone : MarshalByRefObject, IDeviceProxy
    {
        private readonly string mFolder;

        public FolderPhone(string name, string folder, Functions export, Functions import)
        {
            DisplayName = name;
            mFolder = folder;
            SupportedExportFunction = export;
            SupportedImportFunction = import;
            Directory.CreateDirectory(folder);
        }

        public Functions SupportedExportFunction { get; private set; }
        public Functions SupportedImportFunction { get; private set; }
        public bool IsDeviceReady { get; private set; }
        public string DisplayName { get; private set; }
        /// <summary>What the last export or import did.</summary>
        public string Message { get; private set; }

        public event EventHandler OnDeviceReady;

        /// <summary>Plugs the phone in: it is ready and says so.</summary>
        public void Connect()
        {
            IsDeviceReady = true;
            if (OnDeviceReady != null)
                OnDeviceReady(this, EventArgs.Empty);
        }

        public void Export(string path, Functions funcs)
        {
            File.Delete(path);
            using (ZipArchive zip = ZipFile.Open(path, ZipArchiveMode.Create))
                foreach (Functions function in Enum.GetValues(typeof(Functions)))
                {
                    string file = Path.Combine(mFolder, function + ".txt");
                    if ((funcs & function) != 0 && File.Exists(file))
                        zip.CreateEntryFromFile(file, function + ".txt");
                }
            Message = "Exported " + funcs;
        }

        public void Import(string path, Functions funcs)
        {
            using (ZipArchive zip = ZipFile.OpenRead(path))
                foreach (ZipArchiveEntry entry in zip.Entries)
                    if ((funcs & (Functions)Enum.Parse(typeof(Functions), Path.GetFileNameWithoutExtension(entry.Name))) != 0)
                        entry.ExtractToFile(Path.Combine(mFolder, entry.Name), true);
            Message = "Imported " + funcs;
        }

        public void Dispose()
        {
            IsDeviceReady = false;
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }
    }
}
