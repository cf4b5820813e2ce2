namespace PriviZo.Core.RemotingIpc
{
	/// <summary>下载任务改变事件 (ITaskItem)</summary>
	public delegate void DownloadTaskChangedEventHandler(object sender, DownloadTaskEventArgs e);
}
