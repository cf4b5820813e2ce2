/*
 * These tests exercise the framework helpers. They compile a small plugin assembly and load it
 * through CommonFactory, run work on a background thread with a callback, and send HTTP GETs to a
 * local HttpListener. They also read tick counters measured from AppConfig.StartTickCount and
 * watch LanguageService culture events. The ticks test sets the static AppConfig.StartTickCount,
 * so any other code reading that value sees the change.
 */
using System;
using System.CodeDom.Compiler;
using System.Globalization;
using System.IO;
using System.Net;
using System.Threading;
using Microsoft.CSharp;
using PriviZo.Core.Framework;
using PriviZo.Core.Framework.Service;
using Xunit;

public class Folder012Tests
{
    /// <summary>
    /// Compiles the source into a uniquely named DLL in the temp folder. It references the assembly
    /// that defines IProvider so plugin types can implement it, fails the test with the first
    /// compiler error, and returns the DLL path.
    /// </summary>
    private static string BuildPlugin(string source)
    {
        var options = new CompilerParameters { OutputAssembly = Path.Combine(Path.GetTempPath(), "plugin" + Guid.NewGuid().ToString("N") + ".dll") };
        options.ReferencedAssemblies.Add(typeof(IProvider).Assembly.Location);
        var result = new CSharpCodeProvider().CompileAssemblyFromSource(options, source);
        Assert.False(result.Errors.HasErrors, result.Errors.Count > 0 ? result.Errors[0].ToString() : "");
        return options.OutputAssembly;
    }

    [Fact]
    public void CreateInstanceMakesTheFirstCreatableTypeImplementingT()
    {
        // Only Plugin can be created and implements IProvider. IMore is an interface, Base is
        // abstract and Other does not implement it, so the factory has to skip all three.
        var dll = BuildPlugin(
            "public interface IMore : PriviZo.Core.Framework.IProvider { }\n" +
            "public abstract class Base : IMore { }\n" +
            "public class Other { }\n" +
            "public class Plugin : Base { public string Name; public Plugin(string name) { Name = name; } }");

        // "sms" reaches Plugin's constructor, as the Name check below shows.
        var provider = CommonFactory.CreateInstance<IProvider>(dll, "sms");

        Assert.Equal("Plugin", provider.GetType().Name);
        Assert.Equal("sms", provider.GetType().GetField("Name").GetValue(provider));
        // A path to a file that does not exist gives null instead of an exception.
        Assert.Null(CommonFactory.CreateInstance<IProvider>(dll + ".absent"));
    }

    [Fact]
    public void StartThreadTaskHandsTheResultToTheCallbackFromABackgroundThread()
    {
        var done = new ManualResetEvent(false);
        object result = null;
        bool background = false;
        // The worker turns 21 into 42 and records whether it ran on a background thread.
        Common.StartThreadTask(p => { background = Thread.CurrentThread.IsBackground; return (int)p * 2; }, 21,
            r => { result = r; done.Set(); });

        // The timeout makes a missing callback fail the test instead of hanging it.
        Assert.True(done.WaitOne(5000));
        Assert.Equal(42, result);
        Assert.True(background);
    }

    [Fact]
    public void HttpGetRequestsTheUrlWaitingOrInTheBackground()
    {
        int port = Folder008Tests.FreePort();
        var server = new HttpListener();
        server.Prefixes.Add("http://127.0.0.1:" + port + "/");
        server.Start();
        try
        {
            var asked = new System.Collections.Generic.List<string>();
            // The listener serves exactly two requests and records each path; closing the response
            // completes the client's call.
            ThreadPool.QueueUserWorkItem(_ =>
            {
                for (int i = 0; i < 2; i++)
                {
                    var context = server.GetContext();
                    lock (asked) asked.Add(context.Request.Url.AbsolutePath);
                    context.Response.Close();
                }
            });

            // With true the call waits for the reply, so the path can be asserted right away.
            Common.HttpGet("http://127.0.0.1:" + port + "/wait", true);
            lock (asked) Assert.Equal(new[] { "/wait" }, asked);

            Common.HttpGet("http://127.0.0.1:" + port + "/count");
            // Without the flag the request runs in the background, so this polls up to 50 × 100 ms
            // = 5 s for the second path.
            for (int i = 0; i < 50 && asked.Count < 2; i++) Thread.Sleep(100);
            lock (asked) Assert.Equal(new[] { "/wait", "/count" }, asked);
        }
        finally { server.Close(); }
    }

    [Fact]
    public void TicksCountFromTheStartTick()
    {
        // Makes it look as if the application started 5000 ms ago.
        AppConfig.StartTickCount = Environment.TickCount - 5000;

        Assert.InRange(Common.RunningTicks, 5000, 5500);
        // TimerTicks should match Environment.TickCount in seconds (123456 ms gives 123.456). It
        // is read first, so the difference can only drop slightly below zero.
        Assert.InRange(Common.TimerTicks - Environment.TickCount * 0.001, -0.5, 0.001);
    }

    [Fact]
    public void LanguageServiceRaisesLanguageChangedOnlyWhenTheCultureChanges()
    {
        var service = new LanguageService(null) { Culture = new CultureInfo("en-US") };
        int raised = 0;
        service.LanguageChanged += (s, e) => raised++;

        service.Culture = new CultureInfo("zh-CN");
        // Assigning an equal culture again raises nothing, so the count stays at one.
        service.Culture = new CultureInfo("zh-CN");

        Assert.Equal(1, raised);
    }
}
