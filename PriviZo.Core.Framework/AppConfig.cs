using System;

namespace PriviZo.Core.Framework {
	/// <summary>
	/// 程序配置: the program sets StartTickCount when it starts (Common.RunningTicks counts from it)
	/// </summary>
	public static class AppConfig {
		public static int StartTickCount = Environment.TickCount;
	}
}
