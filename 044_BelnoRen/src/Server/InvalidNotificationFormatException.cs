using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class InvalidNotificationFormatException : BelnoRenException
	{
		internal InvalidNotificationFormatException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new InvalidNotificationFormatException(null, hResult, message); }
		private InvalidNotificationFormatException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new InvalidNotificationFormatException 
		/// </summary>
		public InvalidNotificationFormatException()
			: this(
				null
				, -519962577
				, Server.ExceptionStrings.InvalidNotificationFormatException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new InvalidNotificationFormatException 
		/// </summary>
		public InvalidNotificationFormatException(Exception innerException)
			: this(
				innerException
				, -519962577
				, Server.ExceptionStrings.InvalidNotificationFormatException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133807L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws InvalidNotificationFormatException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new InvalidNotificationFormatException(); }

	}
}
