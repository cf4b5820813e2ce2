using System;

namespace PriviZo.Platform.Android.AndroidInterface
{    
	/// <summary>
	/// Java数据库类型
	/// </summary>
	public enum JavaTypes
	{
		/// <summary>
		/// 空
		/// </summary>
		Empty = 0,
		/// <summary>
		/// 字符串
		/// </summary>
		String = 1,
		/// <summary>
		/// 整形数
		/// </summary>
		Int = 2,
		/// <summary>
		/// 布尔值
		/// </summary>
		Boolean = 3,
		/// <summary>
		/// 日期时间
		/// </summary>
		DateTime = 4,
		/// <summary>
		/// 二进制数据
		/// </summary>
		Binary = 5,
		/// <summary>
		/// 浮点数
		/// </summary>
		Float = 6,
		/// <summary>
		/// 长整数
		/// </summary>
		Long = 7,
		/// <summary>
		/// 字符
		/// </summary>
		Char = 8,
		/// <summary>
		/// 双精度浮点数
		/// </summary>
		Double = 9,
		/// <summary>
		/// 字节
		/// </summary>
		Byte = 10,
		/// <summary>
		/// 短整数
		/// </summary>
		Short = 11
	}
}
