/*
 * Reports a new invoice found in an earlier time period, described by two values. The public
 * constructor chains to the private one with a fixed HResult and a message formatted from both
 * values. It then logs an Error event holding each value as text. Assert throws only when its
 * condition is false. Create yields an unlogged instance with a caller-chosen HResult and message.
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
	public sealed partial class FoundNewInvoiceFromPreviousTimePeriodException : BelnoRenException
	{
		internal FoundNewInvoiceFromPreviousTimePeriodException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new FoundNewInvoiceFromPreviousTimePeriodException(null, hResult, message);
		}

		FoundNewInvoiceFromPreviousTimePeriodException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// The event is written in the constructor body, after the chained constructor has set
		/// Message, HResult and HelpLink, so the exception passed as this is complete when logged.
		/// </summary>
		public FoundNewInvoiceFromPreviousTimePeriodException(object _0, object _1, Exception innerException = null)
			: this(innerException, -519962522, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.FoundNewInvoiceFromPreviousTimePeriodException, _0, _1)) { WriteEvent(_0, _1); }
		private void WriteEvent(object _0, object _1)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133862L, strings, this);
		}
		
		public static void Assert(bool condition, object _0, object _1) { if (!condition) throw new FoundNewInvoiceFromPreviousTimePeriodException(_0, _1); }
	}
} // BelnoRen.Server
