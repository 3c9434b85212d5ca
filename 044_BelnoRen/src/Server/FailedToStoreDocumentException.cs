namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class FailedToStoreDocumentException : BelnoRenException
	{
		internal FailedToStoreDocumentException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new FailedToStoreDocumentException(null, hResult, message);
		}

		private FailedToStoreDocumentException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public FailedToStoreDocumentException(object _0, object _1, Exception innerException = null)
			: this(innerException, -519962590, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.FailedToStoreDocumentException, _0, _1))
		{
			this.WriteEvent(_0, _1);
		}

		private void WriteEvent(object _0, object _1)
		{
			string[] data = new string[2]
			{
				Server.ExceptionStrings.SafeFormat("{0}", _0),
				Server.ExceptionStrings.SafeFormat("{0}", _1)
			};
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133794L, data, this);
		}

		/// <summary>
		/// 'Assert that throws FailedToStoreDocumentException'
		/// </summary>
		public static void Assert(bool condition, object _0, object _1)
		{
			if (!condition)
				throw new FailedToStoreDocumentException(_0, _1);
		}
	}
}
