namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class InvalidUploadIdException : BelnoRenException
	{
		internal InvalidUploadIdException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new InvalidUploadIdException(null, hResult, message);
		}

		private InvalidUploadIdException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public InvalidUploadIdException()
			: this(null, -519962600, Server.ExceptionStrings.InvalidUploadIdException)
		{
			this.WriteEvent();
		}

		public InvalidUploadIdException(Exception innerException)
			: this(innerException, -519962600, Server.ExceptionStrings.InvalidUploadIdException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133784L, data, this);
		}

		/// <summary>
		/// 'Assert that throws InvalidUploadIdException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new InvalidUploadIdException();
		}
	}
}
