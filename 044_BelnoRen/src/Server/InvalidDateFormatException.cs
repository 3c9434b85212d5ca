using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed partial class InvalidDateFormatException : BelnoRenException
	{
		internal InvalidDateFormatException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new InvalidDateFormatException(null, hResult, message); }
		private InvalidDateFormatException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new InvalidDateFormatException 
		/// </summary>
		public InvalidDateFormatException(object _0, Exception innerException = null)
			: this(
				innerException
				, -519962581
				, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvalidDateFormatException, _0)
			)
		{
			WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133803L, new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws InvalidDateFormatException if false
		/// </summary>
		public static void Assert(bool condition, object _0) { if (!condition) throw new InvalidDateFormatException(_0); }

	}
}
