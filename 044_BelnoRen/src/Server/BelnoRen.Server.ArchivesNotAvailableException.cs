namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class ArchivesNotAvailableException {
		/// <summary>
		/// Create a new ArchivesNotAvailableException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged so the code survives.
			return new ArchivesNotAvailableException(hResult, message);
		}
	}
}
