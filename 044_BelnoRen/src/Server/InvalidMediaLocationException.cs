/*
 * Describes an invalid media location using two values that feed the message template and the
 * event log. The public constructor fixes the HResult, builds HelpLink from it and logs an Error
 * event. Create and deserialization bypass that logging.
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
	public sealed partial class InvalidMediaLocationException : BelnoRenException
	{
		/// <summary>
		/// State is restored through the base class; this constructor adds no event of its own when
		/// a serialized copy is rebuilt.
		/// </summary>
		internal InvalidMediaLocationException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new InvalidMediaLocationException(null, hResult, message);
		}

		InvalidMediaLocationException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public InvalidMediaLocationException(object _0, object _1, Exception innerException = null)
			: this(innerException, -519962526, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvalidMediaLocationException, _0, _1)) { WriteEvent(_0, _1); }
		private void WriteEvent(object _0, object _1)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133858L, strings, this);
		}
		
		/// <summary>
		/// The arguments are evaluated on every call, even when the condition holds and nothing is
		/// thrown.
		/// </summary>
		public static void Assert(bool condition, object _0, object _1) { if (!condition) throw new InvalidMediaLocationException(_0, _1); }
	}
} // BelnoRen.Server
