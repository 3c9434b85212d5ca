/*
 * Reports that monthly invoicing has already run, using one value to fill the message template.
 * The public constructor fixes the HResult, formats the message and logs an Error event whose
 * single insertion string is that value. Create skips both the fixed code and the logging.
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
	public sealed partial class CreateMonthlyInvoicingAlreadyRanException : BelnoRenException
	{
		internal CreateMonthlyInvoicingAlreadyRanException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new CreateMonthlyInvoicingAlreadyRanException(null, hResult, message);
		}

		CreateMonthlyInvoicingAlreadyRanException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public CreateMonthlyInvoicingAlreadyRanException(object _0, Exception innerException = null)
			: this(innerException, -519962523, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.CreateMonthlyInvoicingAlreadyRanException, _0)) { WriteEvent(_0); }
		private void WriteEvent(object _0)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133861L, strings, this);
		}
		
		/// <summary>
		/// For example, with a run count of 1, Assert(count == 0, key) builds the exception from
		/// key, logs it and throws. With a count of 0 it returns and nothing is logged.
		/// </summary>
		public static void Assert(bool condition, object _0) { if (!condition) throw new CreateMonthlyInvoicingAlreadyRanException(_0); }
	}
} // BelnoRen.Server
