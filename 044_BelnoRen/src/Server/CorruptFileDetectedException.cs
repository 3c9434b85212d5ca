/*
 * Defines the exception for a detected corrupt file, carrying one value that fills its message
 * template and is written to the event log. The public constructor fixes the HResult, formats the
 * message through the private constructor and then logs an Error entry. Assert wraps that path for
 * a failed check. Create and the serialization constructor build instances without logging.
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
	public sealed partial class CorruptFileDetectedException : BelnoRenException
	{
		internal CorruptFileDetectedException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new CorruptFileDetectedException(null, hResult, message);
		}

		/// <summary>
		/// HResult is assigned before HelpLink because the help link is built from the HResult
		/// value; swapping these lines would format the link from the default HResult.
		/// </summary>
		CorruptFileDetectedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public CorruptFileDetectedException(object _0, Exception innerException = null)
			: this(innerException, -519962530, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.CorruptFileDetectedException, _0)) { WriteEvent(_0); }
		private void WriteEvent(object _0)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133854L, strings, this);
		}
		
		public static void Assert(bool condition, object _0) { if (!condition) throw new CorruptFileDetectedException(_0); }
	}
} // BelnoRen.Server
