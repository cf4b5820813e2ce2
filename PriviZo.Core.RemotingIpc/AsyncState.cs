/*
 * Declares the resource category values, the Functions bit values that IDeviceProxy Export and
 * Import take to choose what to back up or restore, and IAsyncState. IAsyncState extends
 * IAsyncResult with cancellation, a progress description, ProgressChanged and Completed events,
 * and EndInvoke to get the result. ReportProgress takes a value and a maximum, while Progress
 * exposes a single double.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;
using System.Globalization;

namespace PriviZo.Core.RemotingIpc
{
	/// <summary>异步完成类型</summary>
	public enum Catagory 
	{
		None,
		Software,
		MediaFile,
		Ringtone,
		Wallpaper,
		Theme,
		EBook,
		Other,
        /// <summary>
        /// Magazine comes after Other, so it takes the implicit value 8 and the earlier values stay
        /// as they are.
        /// </summary>
        Magazine,
		/// <summary>
		/// All is -1, outside the 0 to 8 range of real categories.
		/// </summary>
		All = -1
	};

	/// <summary>功能</summary>
	public enum Functions
	{
		/// <summary>
		/// Each member is its own bit, so several combine with |; for example AddressBook | MSG
		/// gives 0x03.
		/// </summary>
		None = 0x00,
		/// <summary>通讯录</summary>
		AddressBook = 0x01,
		///  <summary>短信</summary>
		MSG = 0x02,
		/// <summary>通话记录</summary>
		CallHistory = 0x04,
		/// <summary>电子书</summary>
		eBook = 0x08,
		/// <summary>程序</summary>
		Application = 0x10,

		/// <summary>日历</summary>
		Calendar = 0x20,

		/// <summary>便签</summary>
		Note = 0x40,
		/// <summary>闹钟</summary>
		Clock = 0x80
	}

	/// <summary>异对象接口</summary>
	public interface IAsyncState
		: IAsyncResult
	{
		/// <summary>当进度被改变时产生</summary>
		event EventHandler ProgressChanged;
		/// <summary>当已通过则被发生</summary>
		event EventHandler Completed;

		/// <summary>其它参数</summary>
		object[] Parameters{get;}
		/// <summary>是否取消</summary>
		bool Cancel{get;set;}
		/// <summary>进度描述</summary>
		string Description{get; set;}
		/// <summary>进度</summary>
		double Progress{get;}

		/// <summary>结束异步执行</summary>
		/// <returns>结果</returns>
		object EndInvoke();
		/// <summary>报告进度</summary>
		/// <param name="value">进度值</param>
		/// <param name="max">最大值</param>
		void ReportProgress(double value, double max);
	}
}
