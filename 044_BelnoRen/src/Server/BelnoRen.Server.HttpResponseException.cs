namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class HttpResponseException {
		/// <summary>
		/// Create a new HttpResponseException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Returns the base Exception type so TryCreateException can store any of these types
			// in one out parameter. The "new" modifier hides a base Create of the same signature.
			return new HttpResponseException(hResult, message);
		}
	
		/// <summary>
		/// <see cref="Exception.Message"/> property
		/// </summary>
		protected internal HttpResponseException(int ErrorNumber, string Description) : 
				base(ErrorNumber, Description) {
		}
	
		/// <summary>
		/// <see cref="Exception.HelpLink"/> property
		/// </summary>
		public override string HelpLink {
			get {
				// The link is built from HResult as eight lowercase hex digits. For example,
				// 0xe1020001 gives a path ending in /HResult/e1020001.
				return Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().Name);
			}
		}
	}
}
