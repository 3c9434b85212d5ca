/*
 * A static factory that wraps an HResult and message in this exception type;
 * Server.TryCreateException uses it for code 0xe1020035.
 */
namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class CannotDowngradeDiskspaceExceededException {
		/// <summary>
		/// Create a new CannotDowngradeDiskspaceExceededException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Both arguments go to the constructor exactly as received.
			return new CannotDowngradeDiskspaceExceededException(hResult, message);
		}
	}
}
