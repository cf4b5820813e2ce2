/*
 * Runs the helper as a single process: Main holds a named mutex for the whole run and starts a WPF
 * application that ends only on an explicit shutdown. Startup starts the daemon and a one-second
 * timer that polls for a second named mutex. Once that mutex exists the timer stops and the app
 * shuts down, and OnExit closes the daemon.
 */
using System;
using System.Threading;
using System.Windows;
using System.Windows.Threading;
using PriviZo.Core.Framework;
using PriviZo.Core.RemotingIpc;

namespace MobileDeviceHelper
{
    /// <summary>
    /// MobileDeviceHelper.exe, the resident helper of the suite: one instance (mutex
    /// IPCCommon.ServerMutexName), its IPC and download servers, its windows on demand. It exits
    /// when the updater creates IPCCommon.CloseDeviceServerMutexName.
    /// </summary>
    public class App : Application
    {
        /// <summary>
        /// The Win32 SYNCHRONIZE access right, the least access that lets OpenMutex test whether
        /// the named mutex exists.
        /// </summary>
        private const uint SYNCHRONIZE = 0x00100000;
        private DeamonManager mDeamon;
        private DispatcherTimer mCloseTimer;

        [STAThread]
        public static void Main()
        {
            bool createdNew;
            // Taking ownership at creation makes createdNew false in any later process; this
            // thread keeps ownership until ReleaseMutex runs after Run returns.
            using (Mutex mutex = new Mutex(true, IPCCommon.ServerMutexName, out createdNew))
            {
                // A second start leaves the running helper alone.
                if (!createdNew) return;
                AppConfig.StartTickCount = Environment.TickCount;
                // OnExplicitShutdown keeps the process alive with no window open, so only the
                // Shutdown in CloseTimer_Tick ends Run.
                new App { ShutdownMode = ShutdownMode.OnExplicitShutdown }.Run();
                mutex.ReleaseMutex();
            }
        }

        protected override void OnStartup(StartupEventArgs e)
        {
            base.OnStartup(e);
            Dispatcher.UnhandledExceptionFilter += (s, ev) => LogHelper.WriteLog(ev.Exception);
            mDeamon = new DeamonManager(new ConfigManager());
            mDeamon.Start();
            mCloseTimer = new DispatcherTimer { Interval = TimeSpan.FromSeconds(1) };
            mCloseTimer.Tick += CloseTimer_Tick;
            mCloseTimer.Start();
        }

        private void CloseTimer_Tick(object sender, EventArgs e)
        {
            // The mutex is only tested for existence: a zero handle means it is not there yet, and
            // a handle that was found is closed at once without waiting on it.
            IntPtr handle = IPCCommon.OpenMutex(SYNCHRONIZE, 0, IPCCommon.CloseDeviceServerMutexName);
            if (handle == IntPtr.Zero) return;
            IPCCommon.CloseHandle(handle);
            mCloseTimer.Stop();
            Shutdown();
        }

        protected override void OnExit(ExitEventArgs e)
        {
            // OnExit runs before Run returns, so the IPC channel is closed before Main releases
            // the single-instance mutex.
            mDeamon.Close();
            base.OnExit(e);
        }
    }
}
