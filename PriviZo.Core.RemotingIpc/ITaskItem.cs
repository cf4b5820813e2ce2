using System;

namespace PriviZo.Core.RemotingIpc
{
	/// <summary>下载任务项接口</summary>
	public interface ITaskItem
	{
		/// <summary>状态改变事件</summary>
		event DownloadTaskChangedEventHandler StateChanged;
		/// <summary>种类改变事件</summary>
		event DownloadTaskChangedEventHandler PriorityChanged;
		/// <summary>进度改变事件</summary>
		event DownloadTaskChangedEventHandler ProgressChanged;

		//DownloadItemInfo
		/// <summary>ID</summary>
		int ID{get;set;}
		/// <summary>文件名</summary>
		string FileName{get;set;}
		/// <summary>保存路径</summary>
		string SavePath{get;set;}
		/// <summary>文件大小</summary>
		long FileSize{get;set;}
		/// <summary>种类</summary>
		Catagory Catagory{get;set;}
		/// <summary>创建时间</summary>
		DateTime CreateTime{get;set;}
		/// <summary>MIME类型</summary>
		string MimeType{get;set;}
		/// <summary>标记</summary>
		string Tag{get;set;}
		/// <summary>URL</summary>
		string URL{get;set;}
		/// <summary>文件MD5</summary>
		string FileHash{get;set;}
		
		//DownloadOperatorInfo
		/// <summary>进度</summary>
		double Progress{get;set;}
		/// <summary>速度</summary>
		double Rate{get;set;}
		/// <summary>状态</summary>
		DownloadState State{get;set;}
		/// <summary>优先级</summary>
        DownloadPriority Priority { get; set; }
		/// <summary>状态信息</summary>
		string StateInfo{get;}
		/// <summary>优先级信息</summary>
		string PriorityInfo{get;}

		/// <summary>UID</summary>
		string Uid{get;set;}
		/// <summary>标识</summary>
		string Identifier{get;set;}
		/// <summary>版本</summary>
		string Version{get;set;}
		/// <summary>设备类型</summary>
		string PhoneType{get; set;}

		/// <summary>完成时间</summary>
		DateTime CompletedTime{get;set;}


		/// <summary>初始化信息</summary>
		/// <param name="url">url</param>
		void InitialItem(string url);
		/// <summary>开始</summary>
		void Start();
		/// <summary>暂停</summary>
		void Pause();
		/// <summary>恢复</summary>
		/// <param name="newPath">路径</param>
		void Resume(string newPath);

		/// <summary>保存设置（路径，标记）</summary>
		void Save();
	}
}
