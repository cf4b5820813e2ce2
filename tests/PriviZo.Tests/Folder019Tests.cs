/*
 * These tests cover the WM USB pieces: SocketServer frame handling and disconnects,
 * FileInformation decoding through its byte view, and ActiveSyncComponent's registry check and
 * installer launch.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Microsoft.Win32;
using PriviZo.Platform.WM.WMUSB;
using Xunit;

public class Folder019Tests
{
    [Fact]
    public void SocketServerHandsOnTheAgentsFrames()
    {
        int port = Folder008Tests.FreePort();
        // SocketServer.Instance is shared, so the handlers added here stay attached to it after
        // this test.
        var server = SocketServer.Instance;
        var frames = new List<SocketArgs>();
        ConnectArgs connect = null;
        var gone = new ManualResetEvent(false);
        server.OnAcceptConnected += (s, e) => connect = e;
        server.OnReceiveCompleted += (s, e) => frames.Add(e);
        server.DisConnceted += (s, e) => gone.Set();
        server.Port = port;
        server.StartListen();
        try
        {
            int agentPort;
            using (var agent = new TcpClient("127.0.0.1", port))
            {
                // Each frame is a 4-byte little-endian command, then a 4-byte body length, then
                // the body: here command 5 with the 3-byte body 1, 2, 3.
                var frame = new List<byte> { 5, 0, 0, 0, 3, 0, 0, 0, 1, 2, 3 };
                // Command 7 with a 300000-byte body, longer than the buffer: read to its end and dropped.
                frame.AddRange(new byte[] { 7, 0, 0, 0, 0xE0, 0x93, 0x04, 0 });
                // The length bytes E0 93 04 00 read as 0x000493E0 = 300000.
                frame.AddRange(new byte[300000]);
                // Command 6 with an empty body shows that the server lines up again after the
                // dropped frame.
                frame.AddRange(new byte[] { 6, 0, 0, 0, 0, 0, 0, 0 });
                agent.GetStream().Write(frame.ToArray(), 0, frame.Count);
                agentPort = ((IPEndPoint)agent.Client.LocalEndPoint).Port;
            }
            // Leaving the using block closes the agent, which should raise DisConnceted.
            Assert.True(gone.WaitOne(5000));
            Assert.Empty(server.LstSocketClient);
            Assert.Equal(agentPort, connect.RemoteEndPoint.Port);
            Assert.Equal(new[] { 5, 6 }, frames.Select(f => f.Command));
            Assert.Equal(new byte[] { 1, 2, 3 }, frames[0].Body);
            Assert.Empty(frames[1].Body);
        }
        finally { server.StopListen(); }
    }

    [Fact]
    public void FileInformationDecodesADeviceFileRecord()
    {
        var info = new FileInformation();
        // The asserts rely on writes to this array showing up in the properties.
        byte[] data = info;
        BitConverter.GetBytes(0x20).CopyTo(data, 0);
        BitConverter.GetBytes(1).CopyTo(data, 28);
        // A high part of 1 at offset 28 and a low part of 0x80000005 at offset 32 combine to
        // 0x180000005.
        BitConverter.GetBytes(0x80000005u).CopyTo(data, 32);
        // The file name is stored as UTF-16 starting at offset 40.
        Encoding.Unicode.GetBytes("notes.txt").CopyTo(data, 40);

        Assert.Equal(0x20, info.FileAttributes);
        Assert.Equal(0x180000005L, info.FileSize);
        Assert.Equal("notes.txt", info.FileName);
    }

    /// <summary>
    /// Check looks for this App Paths key under HKLM; the tests create and delete it.
    /// </summary>
    private const string AppPath = @"Software\Microsoft\Windows\CurrentVersion\App Paths\CEAPPMGR.exe";

    [Fact]
    public void ActiveSyncComponentChecksTheRegistry()
    {
        var component = new ActiveSyncComponent();
        // Passing false means a missing key throws nothing, so Check starts from a clean state.
        Registry.LocalMachine.DeleteSubKeyTree(AppPath, false);
        Assert.False(component.Check());
        Registry.LocalMachine.CreateSubKey(AppPath).Close();
        try { Assert.True(component.Check()); }
        finally { Registry.LocalMachine.DeleteSubKeyTree(AppPath, false); }
    }

    [Fact]
    public void ActiveSyncComponentRunsTheInstaller()
    {
        var component = new ActiveSyncComponent();
        bool complete = false;
        component.InstallComplate += (s, e) => complete = true;
        string installer = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        // The installer stand-in: a script that notes the arguments it was started with.
        File.WriteAllText(installer, "#!/bin/sh\necho \"$@\" > \"$0.args\"\n");
        // The script only runs as a process once it is marked executable.
        System.Diagnostics.Process.Start("chmod", "+x " + installer).WaitForExit();
        try
        {
            // An installer path that does not exist makes Install return false.
            Assert.False(component.Install(installer + ".none"));
            Assert.True(component.Install(installer));
            Assert.True(complete);
            // The script saved its arguments, which shows the installer was started with /quiet.
            Assert.Equal("/quiet", File.ReadAllText(installer + ".args").Trim());
        }
        finally { File.Delete(installer); File.Delete(installer + ".args"); }
    }
}
