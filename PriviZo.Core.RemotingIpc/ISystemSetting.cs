namespace PriviZo.Core.RemotingIpc
{
	/// <summary>系统设定接口</summary>
	public interface ISystemSetting
	{
		/// <summary>是否自动启动</summary>
		bool AutoStart{get; set;}
		/// <summary>是否开启短信提示</summary>
		bool SmsAlert{get; set;}
		/// <summary>短信提示设置</summary>
		int SmsAlertType{get; set;}
		/// <summary>退出设置（最小化、退出）</summary>
		int ExitType{get; set;}
		/// <summary>备份天数</summary>
		int BackupDay{get; set;}
		/// <summary>是否备份数据</summary>
		bool BackupData{get; set;}
		/// <summary>其它类型默认路径</summary>
		string OtherPath{get; set;}
		/// <summary>主题类型默认路径</summary>
		string ThemePath{get; set;}
		/// <summary>软件类型默认路径</summary>
		string SoftwarePath{get; set;}
		/// <summary>壁纸类型默认路径</summary>
		string WallpaperPath{get; set;}
		/// <summary>铃声类型默认路径</summary>
		string RingtonePath{get; set;}
		/// <summary>多媒体类型默认路径</summary>
		string MediaPath{get; set;}
		/// <summary>电子书类型默认路径</summary>
		string EbookPath{get; set;}
		
		/// <summary>是否自动下载</summary>
		bool AutoDownload{get; set;}
	}
}
