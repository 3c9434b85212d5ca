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
	public sealed partial class UnexpectedEndOfStreamException : BelnoRenException
	{
		///<summary>Constructor used for deserialization.</summary>
		internal UnexpectedEndOfStreamException(
			SerializationInfo info, StreamingContext context) : base(info, context) { }

		internal static Exception Create(int hResult, string message)
		{
			return new UnexpectedEndOfStreamException(null, hResult, message);
		}
		#region Constructors
		private UnexpectedEndOfStreamException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Constructs a new exception using the general resource string UnexpectedEndOfStreamException.
		/// </summary>
		public UnexpectedEndOfStreamException(object argumentZero, object argumentOne, Exception innerException = null)
			: this(innerException, unchecked((int)3775070250), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.UnexpectedEndOfStreamException, argumentZero, argumentOne))
		{
			WriteEvent(argumentZero, argumentOne);
		}
		void WriteEvent(object argumentZero, object argumentOne)
		{
			string[] strings = new string[] { Client.ExceptionStrings.SafeFormat("{0}", argumentZero), Client.ExceptionStrings.SafeFormat("{0}", argumentOne) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199338L, strings, this);
		}

		#endregion

		/// <summary>Raises an instance of UnexpectedEndOfStreamException when condition is false.</summary>
		public static void Assert(
			bool condition, object argumentZero, object argumentOne)
		{
			if (!condition) throw new UnexpectedEndOfStreamException(argumentZero, argumentOne);
		}
	}
}
