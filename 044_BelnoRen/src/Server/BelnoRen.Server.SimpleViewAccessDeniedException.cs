namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class SimpleViewAccessDeniedException {
		/// <summary>
		/// Create a new SimpleViewAccessDeniedException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Keeps the caller's hResult and message instead of the localized resource text.
			return new SimpleViewAccessDeniedException(hResult, message);
		}
	
		/// <summary>
		/// <see cref="Exception.Message"/> property
		/// </summary>
		protected internal SimpleViewAccessDeniedException() : 
				base(Server.ExceptionStrings.SimpleViewAccessDeniedException) {
		}
	
		/// <summary>
		/// <see cref="Exception.HelpLink"/> property
		/// </summary>
		public override string HelpLink {
			get {
				// The link is HResult formatted as eight hex digits; the type name does not change
				// it.
				return Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().Name);
			}
		}
	}
}
