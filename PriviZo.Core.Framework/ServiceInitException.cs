/*
 * Exception for a service that failed to initialise; the name goes into the message and stays
 * readable through ServiceName.
 */
using System;

namespace PriviZo.Core.Framework {
	/// <summary>
	/// 服务初始化异常
	/// </summary>
	public class ServiceInitException : Exception {
		public string ServiceName { get { return serviceName; } }

		public ServiceInitException(string serviceName)
			: base(string.Format("Service({0}) initialize faild!", serviceName)) {
			this.serviceName = serviceName;
		}

		private string serviceName = null;
	}
}
