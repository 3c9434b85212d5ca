namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class OneOrMoreCorruptDocumentsException {
		/// <summary>
		/// Create a new OneOrMoreCorruptDocumentsException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged so the code is kept.
			return new OneOrMoreCorruptDocumentsException(hResult, message);
		}
	}
}
