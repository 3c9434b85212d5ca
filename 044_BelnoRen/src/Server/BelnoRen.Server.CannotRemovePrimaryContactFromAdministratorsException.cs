/*
 * A static factory that builds this exception from an HResult and message;
 * Server.TryCreateException reaches it for 0xe1020087, the highest code it maps.
 */
namespace BelnoRen.Server {
	using Draritia.Security.Util;
	using BelnoRen.Messages;
	using System;
	using System.Diagnostics;

	[DebuggerNonUserCode()]
	[DebuggerStepThrough()]
	public partial class CannotRemovePrimaryContactFromAdministratorsException {
		/// <summary>
		/// Create a new CannotRemovePrimaryContactFromAdministratorsException based on HResult
		/// </summary>
		public static new Exception Create(int hResult, string message) {
			// The result is typed as the base Exception.
			return new CannotRemovePrimaryContactFromAdministratorsException(hResult, message);
		}
	}
}
