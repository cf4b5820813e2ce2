/*
 * Event data naming a service and its instance. The parameterless constructor chains with an empty
 * name and a null instance, and both properties are set-only.
 */
using System;
using PriviZo.Core.Framework.Service;

namespace PriviZo.Core.Framework {
	/// <summary>
	/// Service相关的事件参数
	/// </summary>
	public class ServiceEventArgs : EventArgs {
		/// <summary>
		/// ctor
		/// </summary>
		public ServiceEventArgs()
			: this(string.Empty, null) {
		}
		private string serviccName = string.Empty;
		private IService sInstance = null;
		public ServiceEventArgs(string name, IService instance) {
			serviccName = name;
			sInstance = instance;
		}

		public string ServiccName { set { serviccName = value; } }

		public IService Instance { set { sInstance = value; } }

	}
}
