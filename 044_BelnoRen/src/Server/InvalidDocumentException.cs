namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class InvalidDocumentException : BelnoRenException
	{
		internal InvalidDocumentException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new InvalidDocumentException(null, hResult, message);
		}

		private InvalidDocumentException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public InvalidDocumentException()
			: this(null, -519962601, Server.ExceptionStrings.InvalidDocumentException)
		{
			this.WriteEvent();
		}

		public InvalidDocumentException(Exception innerException)
			: this(innerException, -519962601, Server.ExceptionStrings.InvalidDocumentException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133783L, data, this);
		}

		/// <summary>
		/// 'Assert that throws InvalidDocumentException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new InvalidDocumentException();
		}
	}
}
