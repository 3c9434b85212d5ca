using System;
using System.Diagnostics;
using System.Runtime.Serialization;

namespace BelnoRen.Client
{
	[Serializable]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class UpdatePackageDownloadFailedException : BelnoRenException
	{
		internal UpdatePackageDownloadFailedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		internal static Exception Create(int hResult, string message)
		{
			return new UpdatePackageDownloadFailedException(null, hResult, message);
		}

		private UpdatePackageDownloadFailedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}

		public UpdatePackageDownloadFailedException()
			: this(null, unchecked((int)0xE0040003), Client.ExceptionStrings.UpdatePackageDownloadFailedException)
		{
			WriteEvent();
		}

		public UpdatePackageDownloadFailedException(Exception innerException)
			: this(innerException, unchecked((int)0xE0040003), Client.ExceptionStrings.UpdatePackageDownloadFailedException)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			string[] args = new string[0];
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199299u, (args = new string[0]), this);
		}

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new UpdatePackageDownloadFailedException();
		}
	}
}
