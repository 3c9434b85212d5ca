/*
 * A static factory that turns an HResult and message into this exception;
 * Server.TryCreateException selects it when the code equals 0xe1020066.
 */
namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class FoundNewInvoiceFromPreviousTimePeriodException {
		/// <summary>
		/// Create a new FoundNewInvoiceFromPreviousTimePeriodException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// Both values pass straight to the constructor, and the result is typed as Exception.
			return new FoundNewInvoiceFromPreviousTimePeriodException(hResult, message);
		}
	}
}
