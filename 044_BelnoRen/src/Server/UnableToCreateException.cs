namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class UnableToCreateException : BelnoRenException
	{
		internal UnableToCreateException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new UnableToCreateException(null, hResult, message);
		}

		private UnableToCreateException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public UnableToCreateException()
			: this(null, -519962598, Server.ExceptionStrings.UnableToCreateException)
		{
			this.WriteEvent();
		}

		public UnableToCreateException(Exception innerException)
			: this(innerException, -519962598, Server.ExceptionStrings.UnableToCreateException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133786L, data, this);
		}

		/// <summary>
		/// 'Assert that throws UnableToCreateException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new UnableToCreateException();
		}
	}
}
