namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class InvalidPermissionsException : BelnoRenException
	{
		internal InvalidPermissionsException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new InvalidPermissionsException(null, hResult, message);
		}

		private InvalidPermissionsException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public InvalidPermissionsException()
			: this(null, -519962595, Server.ExceptionStrings.InvalidPermissionsException)
		{
			this.WriteEvent();
		}

		public InvalidPermissionsException(Exception innerException)
			: this(innerException, -519962595, Server.ExceptionStrings.InvalidPermissionsException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133789L, data, this);
		}

		/// <summary>
		/// 'Assert that throws InvalidPermissionsException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new InvalidPermissionsException();
		}
	}
}
