namespace PriviZo.Core.RemotingIpc
{
	/// <summary>异步执行的方法, run by AsyncWrapper</summary>
	/// <param name="state">its parameters, progress and cancel flag</param>
	/// <returns>结果</returns>
	public delegate object AsyncDelegate(IAsyncState state);
}
