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
	public sealed class ScanInProgressException : BelnoRenException
	{
		///<summary>Constructor used for deserialization.</summary>
		internal ScanInProgressException(
			SerializationInfo info, StreamingContext context) : base(info, context) { }

		internal static Exception Create(int hResult, string message)
		{
			return new ScanInProgressException(null, hResult, message);
		}
		#region Constructors
		private ScanInProgressException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Constructs a new exception using the general resource string ScanInProgressException.
		/// </summary>
		public ScanInProgressException()
			: this(null, unchecked((int)3775070253), Client.ExceptionStrings.ScanInProgressException)
		{
			WriteEvent();
		}

		/// <summary>
		/// Constructs a new exception using the general resource string ScanInProgressException.
		/// </summary>
		public ScanInProgressException(Exception innerException)
			: this(innerException, unchecked((int)3775070253), Client.ExceptionStrings.ScanInProgressException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] strings = new string[0];
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199341L, strings, this);
		}

		#endregion

		/// <summary>Raises an instance of ScanInProgressException when condition is false.</summary>
		public static void Assert(
			bool condition)
		{
			if (!condition) throw new ScanInProgressException();
		}
	}
}
