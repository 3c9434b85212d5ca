/*
 * Signals a missing backup file and takes no arguments; the message is the fixed resource string.
 * Both public constructors share one HResult and write an Error event once the object is built.
 * Create returns an instance with any HResult and message and writes no event.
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
	public sealed class MissingBackupFileException : BelnoRenException
	{
		internal MissingBackupFileException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new MissingBackupFileException(null, hResult, message);
		}

		MissingBackupFileException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// An inner exception is not needed here, so null is chained, and the event is logged after
		/// the base state is set.
		/// </summary>
		public MissingBackupFileException()
			: this(null, -519962518, Server.ExceptionStrings.MissingBackupFileException) { WriteEvent(); }
		public MissingBackupFileException(Exception innerException)
			: this(innerException, -519962518, Server.ExceptionStrings.MissingBackupFileException) { WriteEvent(); }
		private void WriteEvent()
		{
			// The array is empty because the message has no placeholders. The event still carries
			// its id and the exception itself.
			string[] strings = new string[] {};
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133866L, strings, this);
		}
		
		public static void Assert(bool condition) { if (!condition) throw new MissingBackupFileException(); }
	}
} // BelnoRen.Server
