namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class ServerDoesNotExistException : BelnoRenException
	{
		internal ServerDoesNotExistException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new ServerDoesNotExistException(null, hResult, message);
		}

		private ServerDoesNotExistException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public ServerDoesNotExistException(object _0, Exception innerException = null)
			: this(innerException, -519962588, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.ServerDoesNotExistException, _0))
		{
			this.WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			string[] data = new string[1] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133796L, data, this);
		}

		/// <summary>
		/// 'Assert that throws ServerDoesNotExistException'
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new ServerDoesNotExistException(_0);
		}
	}
}
