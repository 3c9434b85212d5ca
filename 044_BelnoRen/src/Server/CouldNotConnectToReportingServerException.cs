/*
 * Represents a failure to connect to a reporting server, described by two values that fill the
 * message template. The public constructor logs an Error event once the base state is set, with
 * each value as its own insertion string. Create takes any HResult and message from the caller and
 * skips the logging.
 */
using System;
using System.Runtime.Serialization;
using System.Runtime.Versioning;
using System.Security;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace BelnoRen.Server
{
	#pragma warning disable 1591

	[Serializable, DebuggerStepThrough, DebuggerNonUserCode, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class CouldNotConnectToReportingServerException : BelnoRenException
	{
		internal CouldNotConnectToReportingServerException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new CouldNotConnectToReportingServerException(null, hResult, message);
		}

		CouldNotConnectToReportingServerException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public CouldNotConnectToReportingServerException(object _0, object _1, Exception innerException = null)
			: this(innerException, -519962529, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.CouldNotConnectToReportingServerException, _0, _1)) { WriteEvent(_0, _1); }
		/// <summary>
		/// Each value is turned into text on its own with "{0}", so the log receives _0 and _1 as
		/// two separate strings in that order.
		/// </summary>
		private void WriteEvent(object _0, object _1)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133855L, strings, this);
		}
		
		/// <summary>
		/// Both arguments are evaluated before the call even when the condition is true, so any
		/// costly expression passed here runs on every check.
		/// </summary>
		public static void Assert(bool condition, object _0, object _1) { if (!condition) throw new CouldNotConnectToReportingServerException(_0, _1); }
	}
} // BelnoRen.Server
