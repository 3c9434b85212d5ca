using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed partial class InvalidLockStateException : BelnoRenException
	{
		internal InvalidLockStateException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new InvalidLockStateException(null, hResult, message); }
		private InvalidLockStateException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new InvalidLockStateException 
		/// </summary>
		public InvalidLockStateException(object _0, Exception innerException = null)
			: this(
				innerException
				, -519962580
				, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvalidLockStateException, _0)
			)
		{
			WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133804L, new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws InvalidLockStateException if false
		/// </summary>
		public static void Assert(bool condition, object _0) { if (!condition) throw new InvalidLockStateException(_0); }

	}
}
