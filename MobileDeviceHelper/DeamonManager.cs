using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Serialization.Formatters;
using System.Windows;
using MobileDeviceHelper.DataTransport;
using MobileDeviceHelper.DownloadCenter;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper
{
    /// <summary>
    /// The helper's IPC server: on the PcSuiteServer port it publishes itself as the IIPCMessage
    /// server and its download manager; it keeps the phones the suites registered and tells every
    /// subscriber of devices, suites and resources.
    /// </summary>
    public class DeamonManager : MarshalByRefObject, IIPCMessage
    {
        private IpcChannel mChannel;
        private readonly Dictionary<int, IDeviceProxy> mDevices = new Dictionary<int, IDeviceProxy>();
        private readonly List<int> mOrder = new List<int>();

        public event EventHandler<DeviceActivedEventArgs> DeviceActived;
        public event EventHandler<DeviceActivedEventArgs> DeviceUnActived;
        public event EventHandler<SuiteActivedEventArgs> SuiteActived;
        public event EventHandler<ResourcesActivedEventArgs> ResourcesActived;
        public event EventHandler DeamonClosing;

        public DeamonManager(ConfigManager config)
        {
            Config = config;
            DownloadManager = new DownloadManager(config);
        }

        public ConfigManager Config { get; private set; }

        public DownloadManager DownloadManager { get; private set; }

        /// <summary>The phones the suites registered, by process id.</summary>
        public Dictionary<int, IDeviceProxy> Devices { get { lock (mDevices) return new Dictionary<int, IDeviceProxy>(mDevices); } }

        /// <summary>Opens the port and publishes both servers (full type filter, so phones and subscribers pass by reference).</summary>
        public void Start()
        {
            Hashtable props = new Hashtable();
            props["portName"] = IPCCommon.PcSuiteServerPortName;
            props["name"] = IPCCommon.PcSuiteServerPortName;
            mChannel = new IpcChannel(props, new BinaryClientFormatterSinkProvider(),
                new BinaryServerFormatterSinkProvider { TypeFilterLevel = TypeFilterLevel.Full });
            ChannelServices.RegisterChannel(mChannel, false);
            RemotingServices.Marshal(this, IPCCommon.ServerName);
            RemotingServices.Marshal(DownloadManager, IPCCommon.DownLoadServerName);
            DownloadManager.Load();
        }

        /// <summary>Tells the suites that the helper closes, stops the downloads and closes the port.</summary>
        public void Close()
        {
            Raise(DeamonClosing, this, EventArgs.Empty);
            DownloadManager.Stop();
            RemotingServices.Disconnect(DownloadManager);
            RemotingServices.Disconnect(this);
            ChannelServices.UnregisterChannel(mChannel);
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        /// <summary>A null phone means the suite's phone went away.</summary>
        public void RegisterDataTransport(int processId, IDeviceProxy deviceProxy)
        {
            IDeviceProxy old;
            lock (mDevices)
            {
                mDevices.TryGetValue(processId, out old);
                mOrder.Remove(processId);
                if (deviceProxy == null) mDevices.Remove(processId);
                else { mDevices[processId] = deviceProxy; mOrder.Add(processId); }
            }
            if (old != null)
                Raise(DeviceUnActived, this, new DeviceActivedEventArgs { ProcessId = processId, SerialNo = old.DisplayName });
            if (deviceProxy == null)
                return;
            // A phone that is not ready yet is announced when it tells so.
            deviceProxy.OnDeviceReady += Device_OnDeviceReady;
            if (deviceProxy.IsDeviceReady)
                Raise(DeviceActived, this, new DeviceActivedEventArgs { ProcessId = processId, SerialNo = deviceProxy.DisplayName });
        }

        public void Device_OnDeviceReady(object sender, EventArgs e)
        {
            IDeviceProxy proxy = (IDeviceProxy)sender;
            foreach (KeyValuePair<int, IDeviceProxy> device in Devices)
                if (device.Value.Equals(proxy))
                    Raise(DeviceActived, this, new DeviceActivedEventArgs { ProcessId = device.Key, SerialNo = proxy.DisplayName });
        }

        /// <summary>UNKNOW means the suite has closed: its phone is forgotten.</summary>
        public void SendMessage(int processId, PCSuiteState state)
        {
            if (state == PCSuiteState.UNKNOW)
                RegisterDataTransport(processId, null);
        }

        public void SendInstallInfo(int processId, string fileName, Catagory resourceCatagory, ResourcesAction resourceAction, bool installed)
        {
            Raise(ResourcesActived, this, new ResourcesActivedEventArgs(processId, fileName, resourceCatagory, resourceAction) { Installed = installed });
        }

        /// <summary>
        /// Acts on a suite's message; ht carries "ProcessId", and for InstallOrSettingOrUpload
        /// "FileName", "Catagory" and "ResourcesAction". The windows open on the App's thread.
        /// </summary>
        public void Send(int id, Hashtable ht)
        {
            switch ((MessageId)id)
            {
                case MessageId.Register:
                    Raise(SuiteActived, this, new SuiteActivedEventArgs((int)ht["ProcessId"]));
                    break;
                case MessageId.InstallOrSettingOrUpload:
                    SendResource((string)ht["FileName"], (Catagory)ht["Catagory"], (ResourcesAction)ht["ResourcesAction"]);
                    break;
                case MessageId.CloseSplashForm:
                    // This program shows no splash window.
                    break;
                default:
                    ShowForm((MessageId)id);
                    break;
            }
        }

        /// <summary>Asks the suite whose phone registered last to install, upload or set a resource, or to open its manager.</summary>
        public void SendResource(string fileName, Catagory catagory, ResourcesAction action)
        {
            int processId;
            lock (mDevices) processId = mOrder.Count == 0 ? 0 : mOrder[mOrder.Count - 1];
            SendInstallInfo(processId, fileName, catagory, action, false);
        }

        /// <summary>Forgets a suite whose phone can no longer be reached (it ended without a word).</summary>
        internal void Drop(int processId)
        {
            lock (mDevices) { mDevices.Remove(processId); mOrder.Remove(processId); }
        }

        private void ShowForm(MessageId id)
        {
            Application.Current.Dispatcher.BeginInvoke(new Action(delegate
            {
                switch (id)
                {
                    case MessageId.OpenDownloadCenter: DownloadCenterForm.ShowForm(this); break;
                    case MessageId.OpenAboutForm: frmAbout.ShowForm(); break;
                    case MessageId.OpenBackupSettingForm: frmSetting.ShowForm(Config, SettingType.BackupSetting); break;
                    case MessageId.OpenOneKeyTransfer: frmDataTransport.ShowForm(this); break;
                }
            }));
        }

        /// <summary>Calls each subscriber in turn; one that has gone away is logged and the rest still hear of it.</summary>
        internal static void Raise(Delegate handlers, object sender, object e)
        {
            if (handlers == null)
                return;
            foreach (Delegate handler in handlers.GetInvocationList())
            {
                try
                {
                    handler.DynamicInvoke(sender, e);
                }
                catch (Exception ex)
                {
                    LogHelper.WriteLog(ex);
                }
            }
        }
    }
}
