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
	public sealed class InvalidResponseException : BelnoRenException
	{
		internal InvalidResponseException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		
		internal static Exception Create(int hResult, string message)
		{
			return new InvalidResponseException(null, hResult, message);
		}

		private InvalidResponseException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public InvalidResponseException()
			: this(null, unchecked((int)3775070236), Client.ExceptionStrings.InvalidResponseException)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public InvalidResponseException(System.Exception innerException)
			: this(innerException, unchecked((int)3775070236), Client.ExceptionStrings.InvalidResponseException)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			string[] values = new string[]{
			};
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199324, values, this);
		}

		/// <summary>
		/// If !condition, throws new InvalidResponseException
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new InvalidResponseException(); }
	}
}
