/*
 * These tests check that an edit on TaskItem holds back StateChanged until EndEdit, keeps the
 * value set during the edit, and that a later change raises the event once.
 */
using MobileDeviceHelper.DownloadCenter;
using PriviZo.Core.RemotingIpc;
using Xunit;

public class Folder015Tests
{
    [Fact]
    public void AnEditKeepsItsValuesAndRaisesNothingUntilEndEdit()
    {
        var task = new TaskItem(null) { SavePath = "Downloads", FileName = "a.apk" };
        int raised = 0;
        task.StateChanged += (sender, e) => raised++;
        task.BeginEdit();
        task.State = DownloadState.Paused;
        Assert.Equal(0, raised);

        task.EndEdit();
        Assert.Equal(DownloadState.Paused, task.State);
        task.State = DownloadState.Waitinging;
        Assert.Equal(1, raised);
    }
}
