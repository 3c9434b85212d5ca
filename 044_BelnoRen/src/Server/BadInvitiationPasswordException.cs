using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class BadInvitiationPasswordException : BelnoRenException
	{
		internal BadInvitiationPasswordException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new BadInvitiationPasswordException(null, hResult, message); }
		private BadInvitiationPasswordException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new BadInvitiationPasswordException 
		/// </summary>
		public BadInvitiationPasswordException()
			: this(
				null
				, -519962574
				, Server.ExceptionStrings.BadInvitiationPasswordException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new BadInvitiationPasswordException 
		/// </summary>
		public BadInvitiationPasswordException(Exception innerException)
			: this(
				innerException
				, -519962574
				, Server.ExceptionStrings.BadInvitiationPasswordException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133810L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws BadInvitiationPasswordException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new BadInvitiationPasswordException(); }

	}
}
