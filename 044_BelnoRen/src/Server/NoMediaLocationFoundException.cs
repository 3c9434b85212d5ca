/*
 * Reports that no media location was found, with one value filling the message template. The
 * public constructor fixes the HResult and formats the message, then logs an Error event with that
 * value as its only string. Create and deserialization skip the log.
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
	public sealed partial class NoMediaLocationFoundException : BelnoRenException
	{
		internal NoMediaLocationFoundException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new NoMediaLocationFoundException(null, hResult, message);
		}

		NoMediaLocationFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// innerException is optional and defaults to null, so callers may give only the value;
		/// either way exactly one event is written.
		/// </summary>
		public NoMediaLocationFoundException(object _0, Exception innerException = null)
			: this(innerException, -519962525, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.NoMediaLocationFoundException, _0)) { WriteEvent(_0); }
		private void WriteEvent(object _0)
		{
			string[] strings = new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133859L, strings, this);
		}
		
		/// <summary>
		/// Example: Assert(list.Count &gt; 0, id) with an empty list constructs, logs and throws;
		/// with a non-empty list nothing happens.
		/// </summary>
		public static void Assert(bool condition, object _0) { if (!condition) throw new NoMediaLocationFoundException(_0); }
	}
} // BelnoRen.Server
