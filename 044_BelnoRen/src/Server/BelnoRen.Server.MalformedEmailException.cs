namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class MalformedEmailException {
		/// <summary>
		/// Create a new MalformedEmailException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Keeps the caller's hResult and message instead of the resource text.
			return new MalformedEmailException(hResult, message);
		}
	
		/// <summary>
		/// <see cref="Exception.Message"/> property
		/// </summary>
		protected internal MalformedEmailException() : 
				base(Server.ExceptionStrings.MalformedEmailException) {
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
