/*
 * Download task states; each state is a single bit, and Unknown is zero.
 */
using System;

namespace PriviZo.Core.RemotingIpc
{
	/// <summary>下载状态</summary>
	[Flags]
	public enum DownloadState
	{
		Unknown = 0,
		Waitinging = 1,
		Connecting = 2,
		Downloading = 4,
		Paused = 8,
		Completed = 16,
		Error = 32
	}
}
