// Stand-in for the suite ("PC Suite 3.0.exe") on the other side of the helper's IPC: it registers,
// registers a phone (a FolderPhone on the given folder) and plugs it in, sends the given messages,
// prints every event it hears, then "ready"; it waits up to 30 s for the helper to close, else
// tells the helper that it has closed.
// SuiteClient.exe <phone-folder> [MessageId [file catagory action]]...
using System;
using System.Collections;
using System.Diagnostics;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Serialization.Formatters;
using System.Threading;
using Phone;
using PriviZo.Core.RemotingIpc;

namespace SuiteClient
{
    /// <summary>Receives the helper's events in this process and prints them.</summary>
    public class EventSink : MarshalByRefObject
    {
        public readonly ManualResetEvent Closing = new ManualResetEvent(false);

        public void OnDeviceActived(object sender, DeviceActivedEventArgs e) { Console.WriteLine("DeviceActived " + e.ProcessId + " " + e.SerialNo); }
        public void OnDeviceUnActived(object sender, DeviceActivedEventArgs e) { Console.WriteLine("DeviceUnActived " + e.ProcessId + " " + e.SerialNo); }
        public void OnSuiteActived(object sender, SuiteActivedEventArgs e) { Console.WriteLine("SuiteActived " + e.ProcessId); }
        public void OnResourcesActived(object sender, ResourcesActivedEventArgs e) { Console.WriteLine("ResourcesActived " + e.ProcessId + " " + e.FileName + " " + e.ResourceCatagory + " " + e.ResourceAction); }
        public void OnDeamonClosing(object sender, EventArgs e) { Console.WriteLine("DeamonClosing"); Closing.Set(); }

        public override object InitializeLifetimeService() { return null; }
    }

    public static class Program
    {
        public static void Main(string[] args)
        {
            int processId = Process.GetCurrentProcess().Id;
            Hashtable props = new Hashtable();
            props["portName"] = "SuiteClient" + processId;
            ChannelServices.RegisterChannel(new IpcChannel(props, new BinaryClientFormatterSinkProvider(),
                new BinaryServerFormatterSinkProvider { TypeFilterLevel = TypeFilterLevel.Full }), false);
            IIPCMessage server = (IIPCMessage)Activator.GetObject(typeof(IIPCMessage), IPCCommon.ServerUrl);

            EventSink sink = new EventSink();
            server.DeviceActived += sink.OnDeviceActived;
            server.DeviceUnActived += sink.OnDeviceUnActived;
            server.SuiteActived += sink.OnSuiteActived;
            server.ResourcesActived += sink.OnResourcesActived;
            server.DeamonClosing += sink.OnDeamonClosing;

            server.Send((int)MessageId.Register, new Hashtable { { "ProcessId", processId } });
            FolderPhone phone = new FolderPhone("Phone" + processId, args[0], (Functions)0xFF, (Functions)0xFF);
            server.RegisterDataTransport(processId, phone);
            phone.Connect();
            for (int i = 1; i < args.Length; i++)
            {
                Hashtable ht = new Hashtable { { "ProcessId", processId } };
                MessageId id = (MessageId)Enum.Parse(typeof(MessageId), args[i]);
                if (id == MessageId.InstallOrSettingOrUpload)
                {
                    ht["FileName"] = args[++i];
                    ht["Catagory"] = Enum.Parse(typeof(Catagory), args[++i]);
                    ht["ResourcesAction"] = Enum.Parse(typeof(ResourcesAction), args[++i]);
                }
                server.Send((int)id, ht);
            }
            Console.WriteLine("ready");
            if (!sink.Closing.WaitOne(30000))
                server.SendMessage(processId, PCSuiteState.UNKNOW);
        }
    }
}
