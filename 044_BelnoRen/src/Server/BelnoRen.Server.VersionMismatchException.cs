namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class VersionMismatchException {
		/// <summary>
		/// Create a new VersionMismatchException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged so the code survives.
			return new VersionMismatchException(hResult, message);
		}
	}
}
