/*
 * Signals a transaction that spans more than one database and takes no arguments. Both public
 * constructors use one HResult and the fixed resource message, and each writes an Error event with
 * no insertion strings once built. Create builds an unlogged instance from any HResult and
 * message.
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
	public sealed class TransactionSpansMultipleDBException : BelnoRenException
	{
		internal TransactionSpansMultipleDBException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new TransactionSpansMultipleDBException(null, hResult, message);
		}

		/// <summary>
		/// Callers outside the class cannot reach this constructor; it runs for the public
		/// constructors and Create, and it writes no event itself.
		/// </summary>
		TransactionSpansMultipleDBException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public TransactionSpansMultipleDBException()
			: this(null, -519962531, Server.ExceptionStrings.TransactionSpansMultipleDBException) { WriteEvent(); }
		public TransactionSpansMultipleDBException(Exception innerException)
			: this(innerException, -519962531, Server.ExceptionStrings.TransactionSpansMultipleDBException) { WriteEvent(); }
		private void WriteEvent()
		{
			string[] strings = new string[] {};
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133853L, strings, this);
		}
		
		public static void Assert(bool condition) { if (!condition) throw new TransactionSpansMultipleDBException(); }
	}
} // BelnoRen.Server
