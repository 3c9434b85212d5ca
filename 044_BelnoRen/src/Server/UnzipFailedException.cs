/*
 * Reports a failed unzip, with one value formatted into the message. The public constructor fixes
 * the HResult and chains the optional inner exception, then logs an Error event carrying the value
 * as text. Create and deserialization skip the logging.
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
	public sealed partial class UnzipFailedException : BelnoRenException
	{
		internal UnzipFailedException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new UnzipFailedException(null, hResult, message);
		}

		UnzipFailedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Passing the underlying failure as innerException keeps it attached, while only _0
		/// appears in the message and the event.
		/// </summary>
		public UnzipFailedException(object _0, Exception innerException = null)
			: this(innerException, -519962520, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.UnzipFailedException, _0)) { WriteEvent(_0); }
		private void WriteEvent(object _0)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133864L, strings, this);
		}
		
		public static void Assert(bool condition, object _0) { if (!condition) throw new UnzipFailedException(_0); }
	}
} // BelnoRen.Server
