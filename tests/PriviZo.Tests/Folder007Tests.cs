/*
 * Checks two core service pieces. The first is a log keeper that sends formatted entries to Trace
 * listeners and appends them to a file, including under concurrent writes. The second is a named
 * delegate handler kept in a list: it can be invoked by name, emptied by removal, or run on
 * another thread with its exception kept for later reading.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using PriviZo.Core.CoreService;
using Xunit;

public class Folder007Tests
{
    [Fact]
    public void LogKeeperShowsAndSavesFormattedEntries()
    {
        // The GUID folder is never created here, so the later File.ReadAllLines only works if
        // saving creates the folder and the file itself.
        var path = Path.Combine(Path.GetTempPath(), "privizo" + Guid.NewGuid().ToString("N"), "app.log");
        var keeper = new LogKeeper(path, new LogFormater());
        var shown = new StringWriter();
        var listener = new TextWriterTraceListener(shown);
        // Trace.Listeners is process-wide, so the listener is removed in the finally block
        // whatever DisplayLog does.
        Trace.Listeners.Add(listener);
        try
        {
            keeper.DisplayLog((int)LogType.Warning, "low battery");
            listener.Flush();
        }
        finally { Trace.Listeners.Remove(listener); }
        keeper.SaveLog((int)LogType.Infomation, "started");
        keeper.SaveLog((int)LogType.Exception, new InvalidOperationException("no device"));

        Assert.Contains("[Warning] low battery", shown.ToString());
        var lines = File.ReadAllLines(path);
        Assert.EndsWith("[Infomation] started", lines[0]);
        Assert.Contains("[Exception] System.InvalidOperationException: no device", lines[1]);

        // The two earlier entries plus 1600 parallel saves give 1602 lines, so no concurrent write
        // may be lost or run into another line.
        Parallel.For(0, 1600, i => keeper.SaveLog((int)LogType.Infomation, "busy"));
        Assert.Equal(1602, File.ReadAllLines(path).Length);
    }

    [Fact]
    public void HandlerInvokesItsDelegateUntilUnregistered()
    {
        var list = new BroadCastHandlerInvokeList();
        var handler = new BroadCastHandler("sum", new Func<int, int, int>((a, b) => a + b));
        list.Add(handler);

        Assert.Equal(5, list["sum"].Invoke(2, 3));

        // Removing by name empties the handler object itself, so Invoke then returns null instead
        // of calling the sum.
        list.Remove("sum");
        Assert.True(handler.IsEmpty);
        Assert.Null(handler.Invoke(2, 3));
        Assert.Equal(0, list.Count);
        Assert.Throws<ArgumentNullException>(() => new BroadCastHandler("none", null));
    }

    [Fact]
    public void AsyncHandlerRunsOnAnotherThreadAndKeepsItsException()
    {
        // ran starts equal to caller, so the NotEqual check also fails if the delegate never ran.
        int caller = Thread.CurrentThread.ManagedThreadId, ran = caller;
        var done = new ManualResetEvent(false);
        var handler = new BroadCastHandler("closing", new Action<string>(reason =>
        {
            ran = Thread.CurrentThread.ManagedThreadId;
            throw new InvalidOperationException(reason);
        }), true, ar => done.Set());

        // The throw inside the delegate does not reach this call; it is kept in InvokeException,
        // which is read only after the completion callback has set done.
        handler.Invoke("update");

        Assert.True(done.WaitOne(5000));
        Assert.NotEqual(caller, ran);
        Assert.Equal("update", handler.InvokeException.Message);
    }
}
