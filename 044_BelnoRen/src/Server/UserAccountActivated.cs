namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class UserAccountActivated : BelnoRenException
	{
		internal UserAccountActivated(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new UserAccountActivated(null, hResult, message);
		}

		private UserAccountActivated(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public UserAccountActivated()
			: this(null, -519962593, Server.ExceptionStrings.UserAccountActivated)
		{
			this.WriteEvent();
		}

		public UserAccountActivated(Exception innerException)
			: this(innerException, -519962593, Server.ExceptionStrings.UserAccountActivated)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133791L, data, this);
		}

		/// <summary>
		/// 'Assert that throws UserAccountActivated'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new UserAccountActivated();
		}
	}
}
