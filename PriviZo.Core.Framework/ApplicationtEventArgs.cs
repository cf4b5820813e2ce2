/*
 * Event data for application start-up and exit. Each property is write-only and stores its value
 * in a private field.
 */
using System;

namespace PriviZo.Core.Framework {

	/// <summary>
	/// InitApplication's EventArgs
	/// </summary>
	public class ApplicationInitEventArgs : EventArgs {

		public bool IsSuccess { set { mIsSuccess = value; } }

		public Exception InitException { set { mInitException = value; } }

		/// <summary>
		/// Starts false, so an init result counts as failed until IsSuccess is set.
		/// </summary>
		private bool mIsSuccess = false;
		private Exception mInitException;

	}

	/// <summary>
	/// 程序退出事件
	/// </summary>
	public class ApplicationExitEventArgs : EventArgs {
		/// <summary>
		/// 退出原因
		/// </summary>
		public string Reason { set { mReason = value; } }

		private string mReason = string.Empty;
	}
}
