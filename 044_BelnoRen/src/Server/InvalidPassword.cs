namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class InvalidPassword : BelnoRenException
	{
		internal InvalidPassword(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new InvalidPassword(null, hResult, message);
		}

		private InvalidPassword(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public InvalidPassword()
			: this(null, -519962596, Server.ExceptionStrings.InvalidPassword)
		{
			this.WriteEvent();
		}

		public InvalidPassword(Exception innerException)
			: this(innerException, -519962596, Server.ExceptionStrings.InvalidPassword)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133788L, data, this);
		}

		/// <summary>
		/// 'Assert that throws InvalidPassword'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new InvalidPassword();
		}
	}
}
