namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class InvalidContentException : BelnoRenException
	{
		internal InvalidContentException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new InvalidContentException(null, hResult, message);
		}

		private InvalidContentException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public InvalidContentException()
			: this(null, -519962602, Server.ExceptionStrings.InvalidContentException)
		{
			this.WriteEvent();
		}

		public InvalidContentException(Exception innerException)
			: this(innerException, -519962602, Server.ExceptionStrings.InvalidContentException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133782L, data, this);
		}

		/// <summary>
		/// 'Assert that throws InvalidContentException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new InvalidContentException();
		}
	}
}
