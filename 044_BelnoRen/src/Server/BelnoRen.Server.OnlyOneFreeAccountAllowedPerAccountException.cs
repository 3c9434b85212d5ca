/*
 * Server.TryCreateException builds this exception for code 0xe1020043 through the static Create
 * factory, which takes the HResult and message.
 */
namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class OnlyOneFreeAccountAllowedPerAccountException {
		/// <summary>
		/// Create a new OnlyOneFreeAccountAllowedPerAccountException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Each call constructs a new object, returned as the base Exception.
			return new OnlyOneFreeAccountAllowedPerAccountException(hResult, message);
		}
	}
}
