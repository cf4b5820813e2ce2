using PriviZo.Core.DownloadCenter;
using Xunit;

public class Folder015Tests
{
    private class EditedTask : DownloadTask
    {
        public bool Editing { get { return isEdit; } }
        public long Completed { get { return completedSize; } }
    }

    [Fact]
    public void AnEditKeepsItsValuesAndEndsAtEndEdit()
    {
        var task = new EditedTask();
        task.BeginEdit();
        task.CompletedSize = 1024;
        Assert.True(task.Editing);

        task.EndEdit();
        Assert.False(task.Editing);
        Assert.Equal(1024, task.Completed);
    }
}
