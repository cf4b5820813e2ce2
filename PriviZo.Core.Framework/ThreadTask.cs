namespace PriviZo.Core.Framework {
	/// <summary>
	/// 后台线程执行的任务, its result goes to the ThreadCallback
	/// </summary>
	public delegate object ThreadTask(object param);

	/// <summary>
	/// 任务完成后的回调
	/// </summary>
	public delegate void ThreadCallback(object result);
}
