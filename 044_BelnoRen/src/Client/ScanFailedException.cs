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
	[DebuggerStepThrough, DebuggerNonUserCode]
	public sealed partial class ScanFailedException : BelnoRenException
	{
		///<summary>Constructor used for deserialization.</summary>
		internal ScanFailedException(
			SerializationInfo info, StreamingContext context) : base(info, context) { }

		internal static Exception Create(int hResult, string message)
		{
			return new ScanFailedException(null, hResult, message);
		}
		#region Constructors
		private ScanFailedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Constructs a new exception using the general resource string ScanFailedException.
		/// </summary>
		public ScanFailedException(object argumentZero, Exception innerException = null)
			: this(innerException, unchecked((int)3775070256), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.ScanFailedException, argumentZero))
		{
			WriteEvent(argumentZero);
		}
		void WriteEvent(object argumentZero)
		{
			string[] strings = new string[] { Client.ExceptionStrings.SafeFormat("{0}", argumentZero) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199344L, strings, this);
		}

		#endregion

		/// <summary>Raises an instance of ScanFailedException when condition is false.</summary>
		public static void Assert(
			bool condition, object argumentZero)
		{
			if (!condition) throw new ScanFailedException(argumentZero);
		}
	}
}
