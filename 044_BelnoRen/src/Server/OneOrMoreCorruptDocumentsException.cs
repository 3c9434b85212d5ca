/*
 * Signals that one or more documents are corrupt, with no arguments. The message is the
 * unformatted resource string and the logged event carries no insertion strings. Both public
 * constructors share one HResult and log after construction. Create yields an unlogged instance.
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
	public sealed class OneOrMoreCorruptDocumentsException : BelnoRenException
	{
		internal OneOrMoreCorruptDocumentsException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new OneOrMoreCorruptDocumentsException(null, hResult, message);
		}

		OneOrMoreCorruptDocumentsException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public OneOrMoreCorruptDocumentsException()
			: this(null, -519962517, Server.ExceptionStrings.OneOrMoreCorruptDocumentsException) { WriteEvent(); }
		/// <summary>
		/// This is the same as the parameterless form but chains innerException, so the original
		/// cause stays reachable from the thrown exception.
		/// </summary>
		public OneOrMoreCorruptDocumentsException(Exception innerException)
			: this(innerException, -519962517, Server.ExceptionStrings.OneOrMoreCorruptDocumentsException) { WriteEvent(); }
		private void WriteEvent()
		{
			string[] strings = new string[] {};
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133867L, strings, this);
		}
		
		/// <summary>
		/// Only the parameterless constructor is used, so a throw from Assert never has an inner
		/// exception.
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new OneOrMoreCorruptDocumentsException(); }
	}
} // BelnoRen.Server
