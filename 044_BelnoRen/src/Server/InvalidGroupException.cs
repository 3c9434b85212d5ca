using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed partial class InvalidGroupException : BelnoRenException
	{
		internal InvalidGroupException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new InvalidGroupException(null, hResult, message); }
		private InvalidGroupException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new InvalidGroupException 
		/// </summary>
		public InvalidGroupException(object _0, object _1, Exception innerException = null)
			: this(
				innerException
				, -519962578
				, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvalidGroupException, _0, _1)
			)
		{
			WriteEvent(_0, _1);
		}

		private void WriteEvent(object _0, object _1)
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133806L, new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws InvalidGroupException if false
		/// </summary>
		public static void Assert(bool condition, object _0, object _1) { if (!condition) throw new InvalidGroupException(_0, _1); }

	}
}
