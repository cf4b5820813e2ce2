// Tests of 006's logic that is not WPF and loads under Mono, one section an issue.
using Xunit;

public class Folder006Tests
{
    // issue 7: contacts

    // issue 8: messages and calls

    // issue 9: organizer

    // issue 10: applications
    [Fact]
    public void ContextCommon_StorePathsEndWithASeparator()
    {
        // AppStore and ApplicationControl append file names and "online" to them.
        string separator = System.IO.Path.DirectorySeparatorChar.ToString();
        Assert.EndsWith(separator, PriviZo.Core.Provider.Context.Common.AppStoreDownLoadFilePath);
        Assert.EndsWith(separator, PriviZo.Core.Provider.Context.Common.AppStoreFilePath);
    }

    [Fact]
    public void ContextCommon_FileRenameNamesThePictureAfterItsAppAndReplacesTheOldOne()
    {
        string dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName());
        System.IO.Directory.CreateDirectory(dir);
        System.IO.File.WriteAllText(System.IO.Path.Combine(dir, "game1.png"), "new");
        System.IO.File.WriteAllText(System.IO.Path.Combine(dir, "game.png"), "old");
        PriviZo.Core.Provider.Context.Common.FileRename(System.IO.Path.Combine(dir, "game1.png"), System.IO.Path.Combine(dir, "game"));
        Assert.Equal(new[] { System.IO.Path.Combine(dir, "game.png") }, System.IO.Directory.GetFiles(dir));
        Assert.Equal("new", System.IO.File.ReadAllText(System.IO.Path.Combine(dir, "game.png")));
        System.IO.Directory.Delete(dir, true);
    }

    [Fact]
    public void ContextCommon_DeleteFileRemovesTheOldCopyAndIgnoresAMissingOne()
    {
        string file = System.IO.Path.GetTempFileName();
        PriviZo.Core.Provider.Context.Common.DeleteFile(file);
        Assert.False(System.IO.File.Exists(file));
        PriviZo.Core.Provider.Context.Common.DeleteFile(file);
    }

    // issue 11: media and pictures

    // issue 12: the rest
}
