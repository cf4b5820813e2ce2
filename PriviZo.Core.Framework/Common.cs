using System;
using System.Threading;
using System.Net;
using PriviZo.Core.Framework.Service;
using System.Management;
using System.Net.Sockets;
using System.Drawing.Imaging;

namespace PriviZo.Core.Framework {
	public static partial class Common {
		/// <summary>
		/// Seconds from milliseconds, e.g. 12500 ticks gives 12.5. TickCount wraps after about 24.9
		/// days and then goes negative.
		/// </summary>
		public static double TimerTicks { get { return Environment.TickCount * 0.001; } }
		/// <summary>
		/// Milliseconds since the start tick; the int subtraction also wraps, so long runs can give
		/// odd values.
		/// </summary>
		public static int RunningTicks { get { return Environment.TickCount - AppConfig.StartTickCount; } }
		/// <summary>
		/// 开启一个线程执行 HttpGet
		/// </summary>
		/// <param name="url"></param>
		public static void HttpGet(string url) {
			HttpGet(url, false);
		}
		/// <summary>
		/// 执行 HttpGet, the response is read and dropped; wait: on the calling thread, else on a background thread
		/// </summary>
		public static void HttpGet(string url, bool wait) {
			ThreadTask get = delegate (object u) {
				try {
					using (var client = new WebClient())
						client.DownloadData((string)u);
				} catch (Exception) { }
				return null;
			};
			if (wait) get(url);
			else StartThreadTask(get, url);
		}
		/// <summary>
		/// 开启一个后台线程执行任务
		/// </summary>
		/// <param name="task">任务</param>
		/// <param name="param">参数</param>
		public static void StartThreadTask(ThreadTask task, object param) {
			StartThreadTask(task, param, null);
		}
		/// <summary>
		/// 开启一个后台线程执行任务, its result goes to callback
		/// </summary>
		public static void StartThreadTask(ThreadTask task, object param, ThreadCallback callback) {
			new Thread(runTask) { IsBackground = true }.Start(new object[] { task, param, callback });
		}

		/// <summary>
		/// Expects a three-item array of task, parameter, callback; other shapes throw on the
		/// casts. The callback is optional and gets the task result only if not null.
		/// </summary>
		static ParameterizedThreadStart runTask = delegate (object args) {
			var arr = (object[])args;
			var task = (ThreadTask)arr[0];
			var param = arr[1];
			var back = (ThreadCallback)(arr[2]);
			var ret = task(param);
			if (back != null)
				back(ret);
		};
	}
}
