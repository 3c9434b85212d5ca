/*
 * Signals an invalid transaction state without any arguments, so its message is the unformatted
 * resource string. Both public constructors share one HResult and log an Error event with an empty
 * insertion list. Assert throws the parameterless form when its condition is false.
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
	public sealed class InvalidTrasactionStateException : BelnoRenException
	{
		internal InvalidTrasactionStateException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new InvalidTrasactionStateException(null, hResult, message);
		}

		InvalidTrasactionStateException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public InvalidTrasactionStateException()
			: this(null, -519962532, Server.ExceptionStrings.InvalidTrasactionStateException) { WriteEvent(); }
		/// <summary>
		/// This differs from the parameterless form only by chaining innerException; the HResult,
		/// message and logged event are the same.
		/// </summary>
		public InvalidTrasactionStateException(Exception innerException)
			: this(innerException, -519962532, Server.ExceptionStrings.InvalidTrasactionStateException) { WriteEvent(); }
		private void WriteEvent()
		{
			string[] strings = new string[] {};
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133852L, strings, this);
		}
		
		public static void Assert(bool condition) { if (!condition) throw new InvalidTrasactionStateException(); }
	}
} // BelnoRen.Server
