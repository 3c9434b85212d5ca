namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class TooManyMediaOfTypeException {
		/// <summary>
		/// Create a new TooManyMediaOfTypeException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Passes the caller's hResult and message through unchanged so the code survives.
			return new TooManyMediaOfTypeException(hResult, message);
		}
	}
}
