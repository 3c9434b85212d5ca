using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.Diagnostics;

namespace BelnoRen.Server
{
	[Serializable]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode, DebuggerStepThrough]
	public sealed partial class MailMergePropertyCannotBeEmptyException : BelnoRenException
	{
		internal MailMergePropertyCannotBeEmptyException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		internal static Exception Create(int hResult, string message) { return new MailMergePropertyCannotBeEmptyException(null, hResult, message); }
		private MailMergePropertyCannotBeEmptyException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates a new MailMergePropertyCannotBeEmptyException 
		/// </summary>
		public MailMergePropertyCannotBeEmptyException(object _0, object _1, Exception innerException = null)
			: this(
				innerException
				, -519962576
				, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.MailMergePropertyCannotBeEmptyException, _0, _1)
			)
		{
			WriteEvent(_0, _1);
		}

		private void WriteEvent(object _0, object _1)
		{
			Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133808L, new string[] { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) }, this);
		}

		/// <summary>
		/// Asserts the condition specified and throws MailMergePropertyCannotBeEmptyException if false
		/// </summary>
		public static void Assert(bool condition, object _0, object _1) { if (!condition) throw new MailMergePropertyCannotBeEmptyException(_0, _1); }

	}
}
