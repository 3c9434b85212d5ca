namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class DocumentVersionSyncException {
		/// <summary>
		/// Create a new DocumentVersionSyncException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged so the code survives.
			return new DocumentVersionSyncException(hResult, message);
		}
	}
}
