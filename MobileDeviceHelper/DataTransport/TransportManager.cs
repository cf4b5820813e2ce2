using System;
using System.Collections.Generic;
using System.IO;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper.DataTransport
{
    /// <summary>
    /// One-key transfer between two phones that the suites registered with the helper: the source
    /// exports a package of the chosen functions, the target imports it.
    /// </summary>
    public class TransportManager
    {
        private readonly DeamonManager mDeamon;

        private TransportManager(DeamonManager dm)
        {
            mDeamon = dm;
            PackagePath = Path.Combine(Path.GetTempPath(), "OneKeyTransfer.pkg");
        }

        /// <summary>The manager of the open transfer wizard.</summary>
        public static TransportManager Instance { get; private set; }

        public static TransportManager CreateInstance(DeamonManager dm)
        {
            Instance = new TransportManager(dm);
            return Instance;
        }

        public IDeviceProxy Source { get; set; }
        public IDeviceProxy Target { get; set; }
        public Functions Functions { get; set; }
        public string PackagePath { get; set; }

        /// <summary>Why the last transfer failed; null when it succeeded.</summary>
        public string Error { get; set; }

        /// <summary>The registered phones that are connected; a suite whose phone fails is dropped.</summary>
        public List<IDeviceProxy> GetDevices()
        {
            List<IDeviceProxy> devices = new List<IDeviceProxy>();
            foreach (KeyValuePair<int, IDeviceProxy> device in mDeamon.Devices)
            {
                try
                {
                    if (device.Value.IsDeviceReady) devices.Add(device.Value);
                }
                catch (Exception ex)
                {
                    LogHelper.WriteLog(ex);
                    mDeamon.Drop(device.Key);
                }
            }
            return devices;
        }

        /// <summary>The functions that the source can export and the target can import.</summary>
        public Functions SupportedFunctions
        {
            get { return Source.SupportedExportFunction & Target.SupportedImportFunction; }
        }

        public bool CanTransport
        {
            get { return Source != null && Target != null && !Source.Equals(Target); }
        }

        /// <summary>Exports the chosen functions (those both phones support) and imports them into the target.</summary>
        public void Transport()
        {
            Functions funcs = Functions & SupportedFunctions;
            Source.Export(PackagePath, funcs);
            Target.Import(PackagePath, funcs);
        }
    }
}
