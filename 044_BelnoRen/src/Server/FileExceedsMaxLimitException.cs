namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class FileExceedsMaxLimitException : BelnoRenException
	{
		internal FileExceedsMaxLimitException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new FileExceedsMaxLimitException(null, hResult, message);
		}

		private FileExceedsMaxLimitException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public FileExceedsMaxLimitException()
			: this(null, -519962603, Server.ExceptionStrings.FileExceedsMaxLimitException)
		{
			this.WriteEvent();
		}

		public FileExceedsMaxLimitException(Exception innerException)
			: this(innerException, -519962603, Server.ExceptionStrings.FileExceedsMaxLimitException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133781L, data, this);
		}

		/// <summary>
		/// 'Assert that throws FileExceedsMaxLimitException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new FileExceedsMaxLimitException();
		}
	}
}
