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
	public sealed partial class QueueNotFoundException : BelnoRenException
	{
		///<summary>Constructor used for deserialization.</summary>
		internal QueueNotFoundException(
			SerializationInfo info, StreamingContext context) : base(info, context) { }

		internal static Exception Create(int hResult, string message)
		{
			return new QueueNotFoundException(null, hResult, message);
		}
		#region Constructors
		private QueueNotFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		/// <summary>
		/// Constructs a new exception using the general resource string QueueNotFoundException.
		/// </summary>
		public QueueNotFoundException(object argumentZero, Exception innerException = null)
			: this(innerException, unchecked((int)3775070262), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.QueueNotFoundException, argumentZero))
		{
			WriteEvent(argumentZero);
		}
		void WriteEvent(object argumentZero)
		{
			string[] strings = new string[] { Client.ExceptionStrings.SafeFormat("{0}", argumentZero) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199350L, strings, this);
		}

		#endregion

		/// <summary>Raises an instance of QueueNotFoundException when condition is false.</summary>
		public static void Assert(
			bool condition, object argumentZero)
		{
			if (!condition) throw new QueueNotFoundException(argumentZero);
		}
	}
}
