using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class CannotDowngradeDiskspaceExceededException : BelnoRenException
	{
		internal CannotDowngradeDiskspaceExceededException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new CannotDowngradeDiskspaceExceededException(null, hResult, message); }
		private CannotDowngradeDiskspaceExceededException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new CannotDowngradeDiskspaceExceededException 
		/// </summary>
		public CannotDowngradeDiskspaceExceededException()
			: this(
				null
				, -519962571
				, Server.ExceptionStrings.CannotDowngradeDiskspaceExceededException
			)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates a new CannotDowngradeDiskspaceExceededException 
		/// </summary>
		public CannotDowngradeDiskspaceExceededException(Exception innerException)
			: this(
				innerException
				, -519962571
				, Server.ExceptionStrings.CannotDowngradeDiskspaceExceededException
			)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133813L, new string[] { }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws CannotDowngradeDiskspaceExceededException if false
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new CannotDowngradeDiskspaceExceededException(); }

	}
}
