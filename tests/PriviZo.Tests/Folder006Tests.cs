// Tests of 006's logic that is not WPF and loads under Mono, one section an issue.
using Xunit;

public class Folder006Tests
{
    // issue 7: contacts

    // issue 8: messages and calls

    // issue 9: organizer

    // issue 10: applications

    // issue 11: media and pictures

    // issue 12: the rest
    class FakeDeviceFiles : PriviZo.Core.Device.File.IDeviceFileProvider
    {
        public System.Collections.Generic.List<string> Listed = new System.Collections.Generic.List<string>();
        public System.Collections.Generic.IList<PriviZo.Core.Device.File.DeviceFileInfo> GetFiles(string path)
        {
            Listed.Add(path);
            return new[] {
                new PriviZo.Core.Device.File.DeviceFileInfo { Name = "DCIM", Path = path + "/DCIM", IsFolder = true },
                new PriviZo.Core.Device.File.DeviceFileInfo { Name = "a.txt", Path = path + "/a.txt" },
                new PriviZo.Core.Device.File.DeviceFileInfo { Name = "Music", Path = path + "/Music", IsFolder = true } };
        }
    }

    [Fact]
    public void FolderTree_LoadsSubfoldersOnFirstExpand()
    {
        var files = new FakeDeviceFiles();
        var root = new PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel.FolderItemViewModel(null, "/sdcard", "sdcard", files);
        Assert.True(root.HasDummyChild);
        Assert.Empty(files.Listed);

        var changed = new System.Collections.Generic.List<string>();
        root.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
        root.IsExpanded = true;
        root.IsExpanded = false;
        root.IsExpanded = true;
        Assert.Equal(new[] { "/sdcard" }, files.Listed);
        Assert.Equal(new[] { "IsExpanded", "IsExpanded", "IsExpanded" }, changed);
        var names = new System.Collections.Generic.List<string>();
        foreach (PriviZo.Core.Provider.UI.Common.FolderBrowserDialog.ViewModel.FolderItemViewModel child in root.Children)
        {
            names.Add(child.FolderPath);
            Assert.Same(root, child.Parent);
        }
        Assert.Equal(new[] { "/sdcard/DCIM", "/sdcard/Music" }, names);

        // Expanding a folder deep in the tree opens its parents too.
        root.IsExpanded = false;
        root.Children[1].IsExpanded = true;
        Assert.True(root.IsExpanded);
        Assert.Equal("/sdcard/Music", files.Listed[1]);
    }

    [Fact]
    public void ViewHistory_GoesBackAndForwardAndDropsTheForwardBranch()
    {
        var history = new PriviZo.Core.Provider.UI.FileManager.ViewHistory();
        int moves = 0;
        history.CurrentIndexChanged += (s, e) => moves++;
        Assert.True(history.BOF && history.EOF);
        Assert.Null(history.Back());

        history.Add("/a");
        history.Add("/b");
        history.Add("/c");
        Assert.Equal("/b", history.Back());
        Assert.Equal("/a", history.Back());
        Assert.True(history.BOF);
        Assert.Equal("/a", history.Back());
        Assert.Equal("/b", history.Forward());

        history.Add("/d");
        Assert.True(history.EOF);
        Assert.Equal("/d", history.Forward());
        Assert.Equal("/b", history.Back());
        Assert.Equal("/a", history.Back());
        Assert.Equal(9, moves);
    }
}
