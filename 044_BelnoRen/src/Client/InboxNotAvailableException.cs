using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Runtime.Serialization;
using System.Security.Permissions;

namespace BelnoRen.Client
{
	/// <summary>
	/// The exception that is thrown when an error occurs.
	/// </summary>
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed class InboxNotAvailableException : BelnoRenException
	{
		///<summary>Constructor used for deserialization.</summary>
		internal InboxNotAvailableException(
			SerializationInfo info, StreamingContext context) : base(info, context) { }

		internal static Exception Create(int hResult, string message)
		{
			return new InboxNotAvailableException(null, hResult, message);
		}
		#region Constructors
		private InboxNotAvailableException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Constructs a new exception using the general resource string InboxNotAvailableException.
		/// </summary>
		public InboxNotAvailableException()
			: this(null, unchecked((int)3775070265), Client.ExceptionStrings.InboxNotAvailableException)
		{
			WriteEvent();
		}

		/// <summary>
		/// Constructs a new exception using the general resource string InboxNotAvailableException.
		/// </summary>
		public InboxNotAvailableException(Exception innerException)
			: this(innerException, unchecked((int)3775070265), Client.ExceptionStrings.InboxNotAvailableException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] strings = new string[0];
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199353L, strings, this);
		}

		#endregion

		/// <summary>Raises an instance of InboxNotAvailableException when condition is false.</summary>
		public static void Assert(
			bool condition)
		{
			if (!condition) throw new InboxNotAvailableException();
		}
	}
}
