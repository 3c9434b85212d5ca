using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class WebExecuteException : BelnoRenException
	{
		internal WebExecuteException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new WebExecuteException(null, hResult, message); }
		private WebExecuteException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new WebExecuteException 
		/// </summary>
		public WebExecuteException()
			: this(
				null
				, -519962585
				, Server.ExceptionStrings.WebExecuteException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new WebExecuteException 
		/// </summary>
		public WebExecuteException(Exception innerException)
			: this(
				innerException
				, -519962585
				, Server.ExceptionStrings.WebExecuteException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133799L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws WebExecuteException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new WebExecuteException(); }

	}
}
