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
	public sealed class ScannerNotAvailableException : BelnoRenException
	{
		///<summary>Constructor used for deserialization.</summary>
		internal ScannerNotAvailableException(
			SerializationInfo info, StreamingContext context) : base(info, context) { }

		internal static Exception Create(int hResult, string message)
		{
			return new ScannerNotAvailableException(null, hResult, message);
		}
		#region Constructors
		private ScannerNotAvailableException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Constructs a new exception using the general resource string ScannerNotAvailableException.
		/// </summary>
		public ScannerNotAvailableException()
			: this(null, unchecked((int)3775070254), Client.ExceptionStrings.ScannerNotAvailableException)
		{
			WriteEvent();
		}

		/// <summary>
		/// Constructs a new exception using the general resource string ScannerNotAvailableException.
		/// </summary>
		public ScannerNotAvailableException(Exception innerException)
			: this(innerException, unchecked((int)3775070254), Client.ExceptionStrings.ScannerNotAvailableException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] strings = new string[0];
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199342L, strings, this);
		}

		#endregion

		/// <summary>Raises an instance of ScannerNotAvailableException when condition is false.</summary>
		public static void Assert(
			bool condition)
		{
			if (!condition) throw new ScannerNotAvailableException();
		}
	}
}
