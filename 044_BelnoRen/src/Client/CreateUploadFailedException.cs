using System.Diagnostics;
using System.Resources;

namespace BelnoRen.Client
{
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class CreateUploadFailedException : BelnoRenException
	{
		#region Construction...

		internal CreateUploadFailedException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new CreateUploadFailedException(null, hResult, message);
		}
		CreateUploadFailedException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public CreateUploadFailedException(object _0, System.Exception innerException = null)
			: this(innerException, unchecked((int)0xE1030006), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.CreateUploadFailedException, _0))
		{
			WriteEvent(_0);
		}
		void WriteEvent(object _0)
		{
			var info = new string[] { ExceptionStrings.SafeFormat("{0}", _0) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030006L, info, this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new CreateUploadFailedException(_0);
		}

		#endregion
	}
}
