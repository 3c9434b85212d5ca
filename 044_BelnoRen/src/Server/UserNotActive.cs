namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class UserNotActive : BelnoRenException
	{
		internal UserNotActive(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new UserNotActive(null, hResult, message);
		}

		private UserNotActive(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public UserNotActive()
			: this(null, -519962592, Server.ExceptionStrings.UserNotActive)
		{
			this.WriteEvent();
		}

		public UserNotActive(Exception innerException)
			: this(innerException, -519962592, Server.ExceptionStrings.UserNotActive)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133792L, data, this);
		}

		/// <summary>
		/// 'Assert that throws UserNotActive'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new UserNotActive();
		}
	}
}
