namespace PriviZo.Core.RemotingIpc
{
	/// <summary>列表改变动作</summary>
	public enum ChangedAction
	{
		/// <summary>添加</summary>
		ADD = 0,
		/// <summary>移除</summary>
		REMOVE = 1,
		/// <summary>更新</summary>
		UPDATE = 2,
		/// <summary>重置</summary>
		RESET = 3
	}
}
