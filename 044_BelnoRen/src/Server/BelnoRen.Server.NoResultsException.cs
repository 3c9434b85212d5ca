namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class NoResultsException {
		/// <summary>
		/// Create a new NoResultsException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged.
			return new NoResultsException(hResult, message);
		}
	}
}
