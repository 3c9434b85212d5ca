using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed partial class UnknownNotifiicationArgumentException : BelnoRenException
	{
		internal UnknownNotifiicationArgumentException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new UnknownNotifiicationArgumentException(null, hResult, message); }
		private UnknownNotifiicationArgumentException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new UnknownNotifiicationArgumentException 
		/// </summary>
		public UnknownNotifiicationArgumentException(object _0, Exception innerException = null)
			: this(
				innerException
				, -519962575
				, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.UnknownNotifiicationArgumentException, _0)
			)
		{
			WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133809L, new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0) }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws UnknownNotifiicationArgumentException if false
		/// </summary>
		public static void Assert(bool condition, object _0) { if (!condition) throw new UnknownNotifiicationArgumentException(_0); }

	}
}
