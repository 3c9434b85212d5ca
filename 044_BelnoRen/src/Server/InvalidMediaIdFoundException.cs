/*
 * Describes an invalid media id by two values. The values are formatted into the message and,
 * separately, into the event's insertion strings. Only the public constructor logs, and it always
 * uses the same HResult. Assert turns a false condition into that logged throw. The serialization
 * constructor and Create produce instances without an event.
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
	public sealed partial class InvalidMediaIdFoundException : BelnoRenException
	{
		internal InvalidMediaIdFoundException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// <summary>
		/// The result is typed as the base Exception and nothing is logged; the caller supplies
		/// both the HResult and the message.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new InvalidMediaIdFoundException(null, hResult, message);
		}

		InvalidMediaIdFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public InvalidMediaIdFoundException(object _0, object _1, Exception innerException = null)
			: this(innerException, -519962527, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvalidMediaIdFoundException, _0, _1)) { WriteEvent(_0, _1); }
		private void WriteEvent(object _0, object _1)
		{
			// Formatting each value alone keeps them as distinct insertion strings, ordered _0
			// then _1, instead of joining them into one.
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133857L, strings, this);
		}
		
		public static void Assert(bool condition, object _0, object _1) { if (!condition) throw new InvalidMediaIdFoundException(_0, _1); }
	}
} // BelnoRen.Server
