/*
 * Reports a failed zip operation, with one value formatted into the message. The public
 * constructor sets the fixed HResult and a HelpLink derived from it, then logs an Error event
 * holding that value. Assert throws only when its condition is false.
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
	public sealed partial class ZipFailedException : BelnoRenException
	{
		internal ZipFailedException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// <summary>
		/// This is the one route that creates the exception without writing to the event log, and
		/// it lets the caller pick any HResult.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new ZipFailedException(null, hResult, message);
		}

		ZipFailedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public ZipFailedException(object _0, Exception innerException = null)
			: this(innerException, -519962519, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.ZipFailedException, _0)) { WriteEvent(_0); }
		private void WriteEvent(object _0)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133865L, strings, this);
		}
		
		public static void Assert(bool condition, object _0) { if (!condition) throw new ZipFailedException(_0); }
	}
} // BelnoRen.Server
