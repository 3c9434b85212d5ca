namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class RelativeURINotSupportedException : BelnoRenException
	{
		internal RelativeURINotSupportedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new RelativeURINotSupportedException(null, hResult, message);
		}

		private RelativeURINotSupportedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public RelativeURINotSupportedException(object _0, Exception innerException = null)
			: this(innerException, -519962589, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.RelativeURINotSupportedException, _0))
		{
			this.WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			string[] data = new string[1] { Server.ExceptionStrings.SafeFormat("{0}", _0) };
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133795L, data, this);
		}

		/// <summary>
		/// 'Assert that throws RelativeURINotSupportedException'
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new RelativeURINotSupportedException(_0);
		}
	}
}
