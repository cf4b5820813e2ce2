using System;

namespace PriviZo.Core.RemotingIpc
{
	/// <summary>设备管理代理接口</summary>
	public interface IDeviceProxy
		: IDisposable
	{
		/// <summary>设备支持的导出功能</summary>
		Functions SupportedExportFunction{get;}
		/// <summary>设备支持的倒入功能</summary>
		Functions SupportedImportFunction{get;}
		/// <summary>设备是否已连接</summary>
		bool IsDeviceReady{get;}
		/// <summary>设备连接事件</summary>
		event EventHandler OnDeviceReady;
		/// <summary>备份数据包</summary>
		/// <param name="path">包路径</param>
		/// <param name="funcs">备份功能</param>
		void Export(string path, Functions funcs);
		/// <summary>从数据包恢复数据</summary>
		/// <param name="path">包路径</param>
		/// <param name="funcs">恢复功能</param>
		void Import(string path, Functions funcs);
		/// <summary>显示名称</summary>
		string DisplayName{get;}
        string Message { get; }
	}
}
