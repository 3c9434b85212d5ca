namespace BelnoRen.Client
{
	using System;
	using System.Diagnostics;
	using System.Diagnostics.CodeAnalysis;
	using System.Resources;
	using System.CodeDom.Compiler;
	using System.Security.Permissions;
	using System.Runtime.Serialization;

	[Serializable]
	[DebuggerStepThrough]
	[DebuggerNonUserCode]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class QuickbooksSDKFailedException : BelnoRenException
	{
		internal QuickbooksSDKFailedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		
		internal static Exception Create(int hResult, string message)
		{
			return new QuickbooksSDKFailedException(null, hResult, message);
		}

		private QuickbooksSDKFailedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public QuickbooksSDKFailedException()
			: this(null, unchecked((int)3775070242), Client.ExceptionStrings.QuickbooksSDKFailedException)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public QuickbooksSDKFailedException(System.Exception innerException)
			: this(innerException, unchecked((int)3775070242), Client.ExceptionStrings.QuickbooksSDKFailedException)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			string[] values = new string[]{
			};
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199330, values, this);
		}

		/// <summary>
		/// If !condition, throws new QuickbooksSDKFailedException
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new QuickbooksSDKFailedException(); }
	}
}
