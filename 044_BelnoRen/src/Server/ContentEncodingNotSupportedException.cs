namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class ContentEncodingNotSupportedException : BelnoRenException
	{
		internal ContentEncodingNotSupportedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new ContentEncodingNotSupportedException(null, hResult, message);
		}

		private ContentEncodingNotSupportedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public ContentEncodingNotSupportedException()
			: this(null, -519962605, Server.ExceptionStrings.ContentEncodingNotSupportedException)
		{
			this.WriteEvent();
		}

		public ContentEncodingNotSupportedException(Exception innerException)
			: this(innerException, -519962605, Server.ExceptionStrings.ContentEncodingNotSupportedException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133779L, data, this);
		}

		/// <summary>
		/// 'Assert that throws ContentEncodingNotSupportedException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ContentEncodingNotSupportedException();
		}
	}
}
