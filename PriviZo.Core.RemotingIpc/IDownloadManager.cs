using System;
using System.Collections.Generic;

namespace PriviZo.Core.RemotingIpc
{
	/// <summary>下载管理器接口</summary>
	public interface IDownloadManager
	{
         
		/// <summary>列表已改变事件</summary>
		event EventHandler<ListChangedEventArgs> ListChanged;
        
		/// <summary>开始下载</summary>
		void Start();
		/// <summary>根据ID开始下载</summary>
		/// <param name="lstId">ID列表</param>
		void Start(List<int> lstId);
		/// <summary>回复下载</summary>
		/// <param name="lstId">ID列表</param>
		void Resume(List<int> lstId);
		/// <summary>暂停下载</summary>
		void Pause();
		/// <summary>根据ID暂停下载</summary>
		/// <param name="lstId">ID列表</param>
		void Pause(List<int> lstId);
		/// <summary>移除下载</summary>
		void Remove();
		/// <summary>根据ID移除下载</summary>
		/// <param name="lstId">ID列表</param>
		void Remove(List<int> lstId);
		/// <summary>得到任务列表</summary>
		/// <returns>符合的任务列表</returns>
		IList<ITaskItem> GetTaskList();
		/// <summary>根据状态和优先级得到下载任务</summary>
		/// <param name="state">状态</param>
		/// <param name="priority">优先级</param>
		/// <returns>符合的任务列表</returns>
		IList<ITaskItem> GetTaskList(DownloadState state, DownloadPriority priority);
		/// <summary>获取已经完成的任务列表</summary>
		/// <returns>已经完成的任务列表</returns>
		IList<ITaskItem> GetCompletedItemList();
		/// <summary>得到下载速度</summary>
		double GetRate();
		/// <summary>设置最大下载任务数</summary>
		/// <param name="newNum">新值</param>
		void SetMaxDownNum(int newNum);
		/// <summary>得到最大下载任务数</summary>
		int GetMaxDownNum();
		/// <summary>停用</summary>
		void Stop();
	}
}
