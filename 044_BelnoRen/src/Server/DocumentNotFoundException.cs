namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class DocumentNotFoundException : BelnoRenException
	{
		internal DocumentNotFoundException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new DocumentNotFoundException(null, hResult, message);
		}

		private DocumentNotFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public DocumentNotFoundException()
			: this(null, -519962604, Server.ExceptionStrings.DocumentNotFoundException)
		{
			this.WriteEvent();
		}

		public DocumentNotFoundException(Exception innerException)
			: this(innerException, -519962604, Server.ExceptionStrings.DocumentNotFoundException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133780L, data, this);
		}

		/// <summary>
		/// 'Assert that throws DocumentNotFoundException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new DocumentNotFoundException();
		}
	}
}
