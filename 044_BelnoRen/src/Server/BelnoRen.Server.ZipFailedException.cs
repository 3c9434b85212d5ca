namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class ZipFailedException {
		/// <summary>
		/// Create a new ZipFailedException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged.
			return new ZipFailedException(hResult, message);
		}
	}
}
