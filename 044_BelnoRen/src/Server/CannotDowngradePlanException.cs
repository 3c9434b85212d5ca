using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class CannotDowngradePlanException : BelnoRenException
	{
		internal CannotDowngradePlanException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new CannotDowngradePlanException(null, hResult, message); }
		private CannotDowngradePlanException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new CannotDowngradePlanException 
		/// </summary>
		public CannotDowngradePlanException()
			: this(
				null
				, -519962570
				, Server.ExceptionStrings.CannotDowngradePlanException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new CannotDowngradePlanException 
		/// </summary>
		public CannotDowngradePlanException(Exception innerException)
			: this(
				innerException
				, -519962570
				, Server.ExceptionStrings.CannotDowngradePlanException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133814L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws CannotDowngradePlanException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new CannotDowngradePlanException(); }

	}
}
