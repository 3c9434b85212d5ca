namespace BelnoRen.Server
{
	using System;

	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable, DebuggerStepThrough, DebuggerNonUserCode]
	public sealed class ItemIsExpiredException : BelnoRenException
	{
		internal ItemIsExpiredException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new ItemIsExpiredException(null, hResult, message);
		}

		private ItemIsExpiredException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			base.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		public ItemIsExpiredException()
			: this(null, -519962594, Server.ExceptionStrings.ItemIsExpiredException)
		{
			this.WriteEvent();
		}

		public ItemIsExpiredException(Exception innerException)
			: this(innerException, -519962594, Server.ExceptionStrings.ItemIsExpiredException)
		{
			this.WriteEvent();
		}

		private void WriteEvent()
		{
			string[] data = new string[0];
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133790L, data, this);
		}

		/// <summary>
		/// 'Assert that throws ItemIsExpiredException'
		/// </summary>
		public static void Assert(bool condition)
		{
			if (!condition)
				throw new ItemIsExpiredException();
		}
	}
}
