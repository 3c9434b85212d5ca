/*
 * Signals an unlock failure that carries no arguments: its message is the fixed resource string,
 * and its logged event has no insertion strings. Both public constructors use the same HResult and
 * differ only in whether an inner exception is chained. Each public constructor writes an Error
 * event after construction completes.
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
	public sealed class CouldNotUnlockChilkatException : BelnoRenException
	{
		internal CouldNotUnlockChilkatException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new CouldNotUnlockChilkatException(null, hResult, message);
		}

		/// <summary>
		/// This is the shared path for the public constructors and Create. It writes no event
		/// itself, so instances made by Create or by deserialization are not logged here.
		/// </summary>
		CouldNotUnlockChilkatException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public CouldNotUnlockChilkatException()
			: this(null, -519962528, Server.ExceptionStrings.CouldNotUnlockChilkatException) { WriteEvent(); }
		public CouldNotUnlockChilkatException(Exception innerException)
			: this(innerException, -519962528, Server.ExceptionStrings.CouldNotUnlockChilkatException) { WriteEvent(); }
		private void WriteEvent()
		{
			string[] strings = new string[] {};
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133856L, strings, this);
		}
		
		public static void Assert(bool condition) { if (!condition) throw new CouldNotUnlockChilkatException(); }
	}
} // BelnoRen.Server
