/*
 * Reads a temp config holding two custom sections through a mapped exe configuration and checks
 * its lookups. It then changes and adds entries and saves them back to the file. It also runs an
 * AsyncWrapper whose worker reports progress until the progress handler cancels it.
 */
using System;
using System.Configuration;
using System.IO;
using System.Threading;
using PriviZo.Core.RemotingIpc;
using Xunit;

public class Folder009Tests
{
    private const string ConfigText =
        "<?xml version=\"1.0\" encoding=\"utf-8\"?>\n<configuration>\n<configSections>\n" +
        "<section name=\"ConfigContext\" type=\"PriviZo.Core.RemotingIpc.ConfigContext, PriviZo.Core.RemotingIpc\" />\n" +
        "<section name=\"IconContext\" type=\"PriviZo.Core.RemotingIpc.IconContext, PriviZo.Core.RemotingIpc\" />\n" +
        "</configSections>\n" +
        "<ConfigContext>\n<Platform Current=\"ANDROID\" Provider=\"AndroidProvider.dll\" />\n" +
        "<Devices><Device Name=\"Android\" Interface=\"AndroidInterface.dll\" /></Devices>\n" +
        "<NetLinks><NetLink Name=\"Home\" Url=\"http://127.0.0.1/\" /></NetLinks>\n" +
        "<Language Current=\"en-US\" />\n" +
        "<GeneralSettings><Setting Name=\"AutoStart\" Value=\"true\" /></GeneralSettings>\n" +
        "<DownloadCenter AutoDownload=\"false\" />\n<DownloadSavePaths><DownloadSavePath Name=\"Theme\" Path=\"D:\\Themes\" /></DownloadSavePaths>\n" +
        "</ConfigContext>\n" +
        "<IconContext For=\"WM\"><Categorys><Category Name=\"Tools\" Index=\"2\" /></Categorys></IconContext>\n" +
        "</configuration>\n";

    private static Configuration Open(string path)
    {
        // Mapping ExeConfigFilename lets any file be opened as an exe config;
        // ConfigurationUserLevel.None merges in no per-user files.
        return ConfigurationManager.OpenMappedExeConfiguration(new ExeConfigurationFileMap { ExeConfigFilename = path }, ConfigurationUserLevel.None);
    }

    private static string Write()
    {
        // Each call writes a new file, so saving in one test never touches what another test
        // reads.
        var path = Path.Combine(Path.GetTempPath(), "privizo" + Guid.NewGuid().ToString("N") + ".config");
        File.WriteAllText(path, ConfigText);
        return path;
    }

    [Fact]
    public void ConfigContextAndIconContextLoadTheirSectionsFromTheFile()
    {
        var config = Open(Write());
        var context = (ConfigContext)config.GetSection("ConfigContext");
        var icons = (IconContext)config.GetSection("IconContext");

        Assert.Equal("ANDROID", context.Platform.Current);
        Assert.Equal("AndroidProvider.dll", context.Platform.Provider);
        // The keys used differ in case from the names in the file, android for Android and theme
        // for Theme, so these collection lookups ignore case.
        Assert.Equal("AndroidInterface.dll", context.Devices["android"].Interface);
        Assert.Equal("http://127.0.0.1/", context.NetLinks["Home"].Url);
        Assert.Equal("en-US", context.Language.Current);
        Assert.Equal("true", context.GeneralSettings["AutoStart"].Value);
        // AutoDownload comes back as the string false, not as a bool.
        Assert.Equal("false", context.DownloadCenter.AutoDownload);
        Assert.Equal("D:\\Themes", context.DownloadSavePaths["theme"].Path);
        Assert.Equal("WM", icons.For);
        Assert.Equal("2", icons.Categorys["Tools"].Index);
    }

    [Fact]
    public void ChangedAndAddedSettingsAreSavedToTheFile()
    {
        var path = Write();
        var config = Open(path);
        var context = (ConfigContext)config.GetSection("ConfigContext");
        context.GeneralSettings["AutoStart"].Value = "false";
        context.GeneralSettings.Add(new Setting("ExitType", "1"));
        context.NetLinks.Add(new NetLink("Help", "help", "http://127.0.0.1/help"));
        context.Devices.Add(new Device("WM", "WMInterface.dll", "WMProvider.dll", "WMUI.dll", null, null, "WMDevice.config"));
        // Save writes the changed Value and the three added elements into the file at path.
        config.Save();

        // A fresh Configuration is opened so the checks read the saved file rather than the
        // objects changed above.
        context = (ConfigContext)Open(path).GetSection("ConfigContext");
        Assert.Equal("false", context.GeneralSettings["AutoStart"].Value);
        Assert.Equal("1", context.GeneralSettings["ExitType"].Value);
        Assert.Equal("http://127.0.0.1/help", context.NetLinks["help"].Url);
        Assert.Equal("WMProvider.dll", context.Devices["wm"].Provider);
        Assert.Equal("WMUI.dll", context.Devices["wm"].UI);
    }

    [Fact]
    public void AsyncWrapperRunsTheCallWithProgressCancelAndCompletion()
    {
        // Parameters[0] is the 10 passed to BeginInvoke. Each step reports step out of 10, and the
        // loop stops only when Cancel is set, returning the step count.
        var wrapper = new AsyncWrapper(state =>
        {
            int step = 0;
            while (!state.Cancel)
                state.ReportProgress(++step, (int)state.Parameters[0]);
            return step;
        });
        IAsyncState async = wrapper;
        // Progress after steps 1, 2 and 3 is 0.1, 0.2 and 0.3; the third report sets Cancel, so
        // the worker returns 3.
        async.ProgressChanged += (s, e) => { if (async.Progress >= 0.3) async.Cancel = true; };
        var completed = new ManualResetEvent(false);
        wrapper.Completed += (s, e) => completed.Set();

        wrapper.BeginInvoke(10);

        Assert.True(completed.WaitOne(5000));
        Assert.Equal(3, wrapper.EndInvoke());
        Assert.Equal(0.3, async.Progress, 3);
        Assert.True(((IAsyncResult)wrapper).IsCompleted);
    }
}
