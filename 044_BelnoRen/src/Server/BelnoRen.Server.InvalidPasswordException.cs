namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class InvalidPasswordException {
		/// <summary>
		/// Create a new InvalidPasswordException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged so the code survives.
			return new InvalidPasswordException(hResult, message);
		}
	}
}
