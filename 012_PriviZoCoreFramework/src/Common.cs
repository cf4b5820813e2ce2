using System;
using System.Threading;
using PriviZo.Core.Framework.Service;
using PriviZo.Core.Framework.Language;
using PriviZo.Core.Framework.Action;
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
		/// 开启一个后台线程执行任务
		/// </summary>
		/// <param name="task">任务</param>
		/// <param name="param">参数</param>
		public static void StartThreadTask(ThreadTask task, object param) {
			StartThreadTask(task, param, null);
		}

		/// <summary>
		/// Expects a three-item array of task, parameter, callback; other shapes throw on the
		/// casts. The callback is optional and gets the task result only if not null.
		/// </summary>
		static ParameterizedThreadStart m = delegate (object args) {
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
