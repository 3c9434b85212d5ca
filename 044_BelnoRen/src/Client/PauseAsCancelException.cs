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
	public sealed class PauseAsCancelException : BelnoRenException
	{
		///<summary>Constructor used for deserialization.</summary>
		internal PauseAsCancelException(
			SerializationInfo info, StreamingContext context) : base(info, context) { }

		internal static Exception Create(int hResult, string message)
		{
			return new PauseAsCancelException(null, hResult, message);
		}
		#region Constructors
		private PauseAsCancelException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Constructs a new exception using the general resource string PauseAsCancelException.
		/// </summary>
		public PauseAsCancelException()
			: this(null, unchecked((int)3775070261), Client.ExceptionStrings.PauseAsCancelException)
		{
			WriteEvent();
		}

		/// <summary>
		/// Constructs a new exception using the general resource string PauseAsCancelException.
		/// </summary>
		public PauseAsCancelException(Exception innerException)
			: this(innerException, unchecked((int)3775070261), Client.ExceptionStrings.PauseAsCancelException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] strings = new string[0];
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199349L, strings, this);
		}

		#endregion

		/// <summary>Raises an instance of PauseAsCancelException when condition is false.</summary>
		public static void Assert(
			bool condition)
		{
			if (!condition) throw new PauseAsCancelException();
		}
	}
}
