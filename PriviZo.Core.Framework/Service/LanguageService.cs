/*
 * Holds the framework's current UI culture, which starts as the constructing thread's
 * CurrentUICulture, and raises LanguageChanged whenever Culture is set to a different value;
 * ContactBaseForm subscribes to that event.
 */
using System;
using System.Globalization;

namespace PriviZo.Core.Framework.Service {
	/// <summary>
	/// 语言服务: holds the current language and raises LanguageChanged when it changes
	/// </summary>
	public class LanguageService : IService {
		public event EventHandler<ServiceEventArgs> ServiceInitialized;
		public event EventHandler<ServiceEventArgs> ServiceTerminated;
		/// <summary>
		/// 语言切换事件
		/// </summary>
		public event EventHandler LanguageChanged;

		private IApplication mFramework;
		private CultureInfo mCulture = CultureInfo.CurrentUICulture;

		public LanguageService(IApplication framework) {
			mFramework = framework;
		}

		public IApplication Framework { get { return mFramework; } }

		public string ServiceName { get { return "LanguageService"; } }

		public bool IsEnable { get { return true; } }

		/// <summary>
		/// 当前语言
		/// </summary>
		public CultureInfo Culture {
			get { return mCulture; }
			set {
				// Static object.Equals treats two nulls as equal and otherwise uses
				// CultureInfo.Equals, so assigning an equal culture raises nothing.
				if (Equals(mCulture, value)) return;
				mCulture = value;
				if (LanguageChanged != null)
					LanguageChanged(this, EventArgs.Empty);
			}
		}
	}
}
