namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class ServerReplyFailureException : BelnoRenException
	{
		internal ServerReplyFailureException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new ServerReplyFailureException(null, hResult, message);
		}

		private ServerReplyFailureException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public ServerReplyFailureException(object _0, Exception innerException = null)
			: this(innerException, -519962599, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.ServerReplyFailureException, _0))
		{
			this.WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			string[] data = new string[1] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133785L, data, this);
		}

		/// <summary>
		/// 'Assert that throws ServerReplyFailureException'
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new ServerReplyFailureException(_0);
		}
	}
}
