/*
 * Reports that invoice amounts changed within a time period, with one value filling the message
 * template. The public constructor sets the fixed HResult and a HelpLink derived from it, then
 * logs an Error event carrying that value. Create builds an unlogged instance, and Assert throws
 * only on a false condition.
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
	public sealed partial class InvoiceAmountsChangedInTimePeriodException : BelnoRenException
	{
		internal InvoiceAmountsChangedInTimePeriodException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new InvoiceAmountsChangedInTimePeriodException(null, hResult, message);
		}

		InvoiceAmountsChangedInTimePeriodException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			// HelpLink depends on the HResult that was just assigned, so these two assignments
			// must stay in this order.
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public InvoiceAmountsChangedInTimePeriodException(object _0, Exception innerException = null)
			: this(innerException, -519962521, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvoiceAmountsChangedInTimePeriodException, _0)) { WriteEvent(_0); }
		private void WriteEvent(object _0)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133863L, strings, this);
		}
		
		/// <summary>
		/// A true condition returns at once with no allocation and no log entry.
		/// </summary>
		public static void Assert(bool condition, object _0) { if (!condition) throw new InvoiceAmountsChangedInTimePeriodException(_0); }
	}
} // BelnoRen.Server
