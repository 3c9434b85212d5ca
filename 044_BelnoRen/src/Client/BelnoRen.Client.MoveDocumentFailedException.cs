using System;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace BelnoRen.Client
{
	[Serializable]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class MoveDocumentFailedException : BelnoRenException
	{
		internal MoveDocumentFailedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new MoveDocumentFailedException(null, hResult, message);
		}

		private MoveDocumentFailedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public MoveDocumentFailedException(object _0, Exception innerException = null)
			: this(innerException, unchecked((int)0xE0040001), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.MoveDocumentFailedException, _0))
		{
			WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			string[] args = new string[1];
			args[0] = Client.ExceptionStrings.SafeFormat(@"{0}", _0);
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199297u, args, this);
		}

		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new MoveDocumentFailedException(_0);
		}
	}
}
