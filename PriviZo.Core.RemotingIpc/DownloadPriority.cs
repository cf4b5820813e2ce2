/*
 * Download priority levels, where a larger value means a higher priority.
 */
using System;

namespace PriviZo.Core.RemotingIpc
{
	/// <summary>下载优先级</summary>
	[Flags]
	public enum DownloadPriority
	{
		Highest = 16,
		High = 8,
		Normal = 3,
		Low = 2,
		Lowest = 1
	}
}
