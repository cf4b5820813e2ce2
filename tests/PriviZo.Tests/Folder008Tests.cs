/*
 * Starts the helper daemon from a config written into a per-test temp folder and drives it end to
 * end. One test launches SuiteClient processes that register their phones and print the events
 * they hear. Another runs downloads from a local FileServer through pause, resume, failure and a
 * restart that reloads the list. A third copies data between folder-backed phones and routes a
 * resource to a suite. NewDeamon must run first in each test, because it writes the config and
 * points the static LogHelper.LogFile into the folder before building the daemon.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using MobileDeviceHelper;
using MobileDeviceHelper.DataTransport;
using Phone;
using PriviZo.Core.RemotingIpc;
using WebServer;
using Xunit;

// The helper's IPC and download servers, through DeamonManager as the App creates and starts it.
public class Folder008Tests
{
    /// <summary>
    /// xUnit builds a new instance for each test, so each test gets its own folder, and the restart
    /// in the download test reads that same folder again.
    /// </summary>
    private readonly string mDir = Path.Combine(Path.GetTempPath(), "privizo008" + Guid.NewGuid().ToString("N"));

    private DeamonManager NewDeamon()
    {
        Directory.CreateDirectory(mDir);
        string config = Path.Combine(mDir, "MobileDeviceHelper.exe.config");
        // The only save path, named Software, points at the save subfolder, which is where the
        // download test reads and writes its files.
        File.WriteAllText(config, "<?xml version=\"1.0\" encoding=\"utf-8\"?>\n<configuration>\n<configSections>\n" +
            "<section name=\"ConfigContext\" type=\"PriviZo.Core.RemotingIpc.ConfigContext, PriviZo.Core.RemotingIpc\" />\n" +
            "</configSections>\n<ConfigContext>\n<DownloadCenter AutoDownload=\"false\" />\n" +
            "<DownloadSavePaths><DownloadSavePath Name=\"Software\" Path=\"" + Path.Combine(mDir, "save") + "\" /></DownloadSavePaths>\n" +
            "</ConfigContext>\n</configuration>\n");
        LogHelper.LogFile = Path.Combine(mDir, "helper.log");
        return new DeamonManager(new ConfigManager(config));
    }

    /// <summary>
    /// Binding to port 0 makes the OS choose a free port; the listener is stopped so FileServer can
    /// bind that port, which is only known to be free at this moment.
    /// </summary>
    internal static int FreePort()
    {
        TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        return port;
    }

    [Fact]
    public void ASuiteRegistersItsPhoneSendsAMessageAndHearsTheEvents()
    {
        DeamonManager deamon = NewDeamon();
        deamon.Start();
        // On Mono, the current process's own executable is started with the client path as its
        // first argument; elsewhere the client exe is started directly.
        bool mono = Type.GetType("Mono.Runtime") != null;
        string client = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SuiteClient.exe");
        string args = "\"" + Path.Combine(mDir, "phone") + "\" InstallOrSettingOrUpload game.apk Software Install";
        ProcessStartInfo start = new ProcessStartInfo(mono ? Process.GetCurrentProcess().MainModule.FileName : client, mono ? "\"" + client + "\" " + args : args)
        {
            UseShellExecute = false, RedirectStandardOutput = true
        };
        List<string> lines = new List<string>();
        Process gone = null;
        using (Process process = Process.Start(start))
        {
            try
            {
                string line;
                // Lines printed before ready are events the client has already received; if the
                // output ends first, line is null and the next assert fails.
                while ((line = process.StandardOutput.ReadLine()) != null && line != "ready")
                    lines.Add(line);
                Assert.Equal("ready", line);
                // A second suite ends without a word: its phone is dropped where the devices are read.
                start.Arguments = start.Arguments.Substring(0, start.Arguments.IndexOf("InstallOrSettingOrUpload"));
                gone = Process.Start(start);
                while ((line = gone.StandardOutput.ReadLine()) != null && line != "ready") { }
                // WaitForExit after Kill makes sure the process is gone before the device list is
                // read, so only the first client's phone remains, shown as Phone plus its process
                // id.
                gone.Kill();
                gone.WaitForExit();
                Assert.Equal(new[] { "Phone" + process.Id }, TransportManager.CreateInstance(deamon).GetDevices().Select(d => d.DisplayName));
                Assert.Equal(new[] { process.Id }, deamon.Devices.Keys);
            }
            finally
            {
                // Closing in finally stops the daemon even when an assert fails; closing is also
                // what lets the first client print DeamonClosing and exit within the wait below.
                deamon.Close();
            }
            // Splitting on both \n and \r with empty entries dropped handles either line ending.
            lines.AddRange(process.StandardOutput.ReadToEnd().Split(new[] { '\n', '\r' }, StringSplitOptions.RemoveEmptyEntries));
            Assert.True(process.WaitForExit(10000));
            // The first client hears its own three events, then the second suite's activation and
            // device, then the closing, in exactly this order.
            Assert.Equal(new[]
            {
                "SuiteActived " + process.Id,
                "DeviceActived " + process.Id + " Phone" + process.Id,
                "ResourcesActived " + process.Id + " game.apk Software Install",
                "SuiteActived " + gone.Id,
                "DeviceActived " + gone.Id + " Phone" + gone.Id,
                "DeamonClosing",
            }, lines);
        }
    }

    [Fact]
    public void ADownloadPausesResumesFromItsPartAndIsListedByState()
    {
        DeamonManager deamon = NewDeamon();
        deamon.Start();
        byte[] data = new byte[300000];
        // A fixed seed gives the same 300000 bytes on every run.
        new Random(8).NextBytes(data);
        Directory.CreateDirectory(Path.Combine(mDir, "web"));
        Directory.CreateDirectory(Path.Combine(mDir, "save"));
        File.WriteAllBytes(Path.Combine(mDir, "web", "game.apk"), data);
        // A file of that name is already there: it stays, the task and a same-name url get files of their own.
        File.WriteAllBytes(Path.Combine(mDir, "save", "game.apk"), data.Take(100000).ToArray());
        Func<ITaskItem, string> row = t => t.FileName + " " + t.FileSize + " " + t.Progress + " " + t.StateInfo;
        List<string> rows;
        using (FileServer web = new FileServer(Path.Combine(mDir, "web"), FreePort()))
        {
            web.Start();
            try
            {
                var manager = deamon.DownloadManager;
                // All three urls end in game.apk, and only the first has a file on the server; the
                // rows below show the names game(1), game(2) and game(3) handed out in add order.
                ITaskItem task = manager.Add(web.Url + "game.apk", Catagory.Software);
                ITaskItem missing = manager.Add(web.Url + "b/game.apk", Catagory.Software);
                // With AutoDownload off an added task waits for its own start: none other, no new maximum, no restart starts it.
                ITaskItem queued = manager.Add(web.Url + "c/game.apk", Catagory.Software);
                manager.SetMaxDownNum(2);
                // Filtering by Paused at Lowest lists all three in add order; the later High
                // filter returns nothing, which shows that the priority argument narrows the list.
                Assert.Equal(new[] { task, missing, queued }, manager.GetTaskList(DownloadState.Paused, DownloadPriority.Lowest));
                AutoResetEvent ended = new AutoResetEvent(false);
                ManualResetEvent failed = new ManualResetEvent(false);
                bool paused = false;
                // A subscriber that fails is passed over; the others still hear.
                task.StateChanged += (s, e) => { throw new InvalidOperationException("suite gone"); };
                task.StateChanged += (s, e) =>
                {
                    // The paused flag makes this pause happen only once, so the resumed download
                    // is not paused again.
                    if (task.State == DownloadState.Downloading && !paused) { paused = true; task.Pause(); }
                    // The >= comparison relies on the enum order putting Completed at or after
                    // Paused, so both the pause and the later completion signal ended.
                    if (task.State >= DownloadState.Paused) ended.Set();
                };
                missing.StateChanged += (s, e) => { if (missing.State == DownloadState.Error) failed.Set(); };
                manager.Start(new List<int> { task.ID, missing.ID });
                Assert.True(ended.WaitOne(10000) && failed.WaitOne(10000));
                Assert.Equal(DownloadState.Paused, task.State);
                // The states combine as flags: the paused and queued tasks are listed, while the
                // errored one is not.
                Assert.Equal(new[] { task, queued }, manager.GetTaskList(DownloadState.Paused | DownloadState.Completed, DownloadPriority.Lowest));
                Assert.Contains("404", missing.StateInfo);

                // The paused task's own part: the download goes on from it.
                File.WriteAllBytes(Path.Combine(mDir, "save", "game(1).apk"), data.Take(100000).ToArray());
                // Resume continues from the 100000 bytes already in game(1).apk; the finished file
                // then equals data, and the older game.apk still holds its 100000 bytes.
                manager.Resume(new List<int> { task.ID });
                Assert.True(ended.WaitOne(10000));
                Assert.Equal(DownloadState.Completed, task.State);
                Assert.Equal(100.0, task.Progress);
                Assert.Equal(data, File.ReadAllBytes(Path.Combine(mDir, "save", "game(1).apk")));
                Assert.Equal(100000, new FileInfo(Path.Combine(mDir, "save", "game.apk")).Length);
                Assert.Equal(new[] { task }, manager.GetCompletedItemList());
                Assert.Equal(new[] { missing }, manager.GetTaskList(DownloadState.Error, DownloadPriority.Lowest));
                Assert.Empty(manager.GetTaskList(DownloadState.Completed, DownloadPriority.High));
                // Each row is name, size, progress and state text; the failed and the
                // never-started task both show size 0 and progress 0.
                rows = manager.GetTaskList().Select(row).ToList();
                Assert.Equal("game(1).apk 300000 100 已完成", rows[0]);
                Assert.StartsWith("game(2).apk 0 0 出错：", rows[1]);
                Assert.Equal("game(3).apk 0 0 已暂停", rows[2]);
            }
            finally
            {
                deamon.Close();
            }
        }
        // The next start shows the list as it was.
        DeamonManager again = NewDeamon();
        again.Start();
        again.Close();
        Assert.Equal(rows, again.DownloadManager.GetTaskList().Select(row));
    }

    [Fact]
    public void OneKeyTransferMovesTheChosenDataThatBothConnectedPhonesSupport()
    {
        DeamonManager deamon = NewDeamon();
        FolderPhone source = new FolderPhone("A", Path.Combine(mDir, "a"), Functions.AddressBook | Functions.MSG | Functions.Note, Functions.None);
        FolderPhone target = new FolderPhone("B", Path.Combine(mDir, "b"), Functions.None, Functions.AddressBook | Functions.Note);
        FolderPhone unplugged = new FolderPhone("C", Path.Combine(mDir, "c"), Functions.None, Functions.None);
        // The folders a, b and c are not created here, so these writes need FolderPhone to have
        // created them.
        File.WriteAllText(Path.Combine(mDir, "a", "AddressBook.txt"), "Tom 123");
        File.WriteAllText(Path.Combine(mDir, "a", "MSG.txt"), "hello");
        File.WriteAllText(Path.Combine(mDir, "a", "Note.txt"), "milk");
        deamon.RegisterDataTransport(1, source);
        deamon.RegisterDataTransport(2, target);
        // C is registered but never connected, so GetDevices lists only A and B.
        deamon.RegisterDataTransport(3, unplugged);
        source.Connect();
        target.Connect();

        TransportManager manager = TransportManager.CreateInstance(deamon);
        Assert.Equal(new[] { "A", "B" }, manager.GetDevices().Select(d => d.DisplayName));
        manager.Source = manager.GetDevices()[0];
        manager.Target = manager.GetDevices()[1];
        manager.PackagePath = Path.Combine(mDir, "transfer.pkg");
        // The first Functions set of a phone acts as what it can give and the second as what it
        // can take. Only the address book is chosen, given by A and taken by B: MSG is chosen but
        // B cannot take it, and Note is not chosen.
        manager.Functions = Functions.AddressBook | Functions.MSG;
        manager.Transport();

        Assert.Equal("Tom 123", File.ReadAllText(Path.Combine(mDir, "b", "AddressBook.txt")));
        Assert.False(File.Exists(Path.Combine(mDir, "b", "MSG.txt")));
        Assert.False(File.Exists(Path.Combine(mDir, "b", "Note.txt")));

        // Resources go to the suite whose phone registered last, also once another has left.
        int to = 0;
        deamon.ResourcesActived += (s, e) => to = e.ProcessId;
        // No Start is called in this test; registering, messaging and sending resources all run on
        // the daemon as constructed.
        deamon.SendMessage(1, PCSuiteState.UNKNOW);
        // Process 1 leaves with UNKNOW and the same phone registers again as 4, which is then the
        // one that receives the resource.
        deamon.RegisterDataTransport(4, source);
        deamon.SendResource("game.apk", Catagory.Software, ResourcesAction.Install);
        Assert.Equal(4, to);
    }
}
