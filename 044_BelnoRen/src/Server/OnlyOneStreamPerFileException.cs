/*
 * Signals a breach of the one-stream-per-file rule and takes no arguments. Each public constructor
 * sets the fixed HResult and resource message, then logs an Error event with an empty string list.
 * Create and the serialization constructor produce instances without logging.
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
	public sealed class OnlyOneStreamPerFileException : BelnoRenException
	{
		internal OnlyOneStreamPerFileException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		internal static Exception Create(int hResult, string message)
		{
			return new OnlyOneStreamPerFileException(null, hResult, message);
		}

		OnlyOneStreamPerFileException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public OnlyOneStreamPerFileException()
			: this(null, -519962524, Server.ExceptionStrings.OnlyOneStreamPerFileException) { WriteEvent(); }
		public OnlyOneStreamPerFileException(Exception innerException)
			: this(innerException, -519962524, Server.ExceptionStrings.OnlyOneStreamPerFileException) { WriteEvent(); }
		private void WriteEvent()
		{
			string[] strings = new string[] {};
			
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133860L, strings, this);
		}
		
		/// <summary>
		/// For example, Assert(openCount == 0) with openCount 1 logs and throws the parameterless
		/// form; with openCount 0 it returns.
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new OnlyOneStreamPerFileException(); }
	}
} // BelnoRen.Server
