/*
 * Framework base exception plus two concrete cases. Each subclass gives a fixed name through
 * ExceptionName and passes its own fixed message to the base.
 */
using System;
using System.Runtime.Serialization;

namespace PriviZo.Core.Framework {
	/// <summary>
	/// Framework Exception
	/// </summary>
	public abstract class FrameworkException : ApplicationException {
		/// <summary>
		/// Abstract, so every subclass must supply a name string of its own, separate from the
		/// runtime type name.
		/// </summary>
		public abstract string ExceptionName { get; }
		public FrameworkException() {
		}
		public FrameworkException(string message) : base(message) {
		}
		public FrameworkException(string message, Exception innerException) : base(message, innerException) {
		}
		public FrameworkException(SerializationInfo info, StreamingContext context) : base(info, context) {
		}
	}
	public class ApplicationInitException : FrameworkException {
		public override string ExceptionName { get { return "ApplicationInitException"; } }
		/// <summary>
		/// Keeps the caught cause as InnerException, so the original error and its stack trace stay
		/// reachable.
		/// </summary>
		public ApplicationInitException(Exception innerException) : base("Application init faild", innerException) { }
	}
	public class LanguagePackLoadException : FrameworkException {
		public override string ExceptionName { get { return "LanguagePackLoadException"; } }
		public LanguagePackLoadException() : base("Load language pack Error") { }
	}
}
