namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class UnknownOperationException : BelnoRenException
	{
		internal UnknownOperationException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new UnknownOperationException(null, hResult, message);
		}

		private UnknownOperationException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public UnknownOperationException(object _0, Exception innerException = null)
			: this(innerException, -519962587, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.UnknownOperationException, _0))
		{
			this.WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			string[] data = new string[1] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133797L, data, this);
		}

		/// <summary>
		/// 'Assert that throws UnknownOperationException'
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new UnknownOperationException(_0);
		}
	}
}
