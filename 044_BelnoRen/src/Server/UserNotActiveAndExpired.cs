namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class UserNotActiveAndExpired : BelnoRenException
	{
		internal UserNotActiveAndExpired(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new UserNotActiveAndExpired(null, hResult, message);
		}

		private UserNotActiveAndExpired(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public UserNotActiveAndExpired()
			: this(null, -519962591, Server.ExceptionStrings.UserNotActiveAndExpired)
		{
			this.WriteEvent();
		}

		public UserNotActiveAndExpired(Exception innerException)
			: this(innerException, -519962591, Server.ExceptionStrings.UserNotActiveAndExpired)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133793L, data, this);
		}

		/// <summary>
		/// 'Assert that throws UserNotActiveAndExpired'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new UserNotActiveAndExpired();
		}
	}
}
