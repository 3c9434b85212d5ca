namespace BelnoRen.Client
{
	using System;
	using System.Diagnostics;
	using System.Diagnostics.CodeAnalysis;
	using System.Resources;
	using System.CodeDom.Compiler;
	using System.Security.Permissions;
	using System.Runtime.Serialization;

	[Serializable]
	[DebuggerStepThrough]
	[DebuggerNonUserCode]
	[GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class FileTransferException : BelnoRenException
	{
		internal FileTransferException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		
		internal static Exception Create(int hResult, string message)
		{
			return new FileTransferException(null, hResult, message);
		}

		private FileTransferException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public FileTransferException(object _0, System.Exception innerException = null)
			: this(innerException, unchecked((int)3775070231), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.FileTransferException,
				_0))
		{
			WriteEvent(_0);
		}

		private void WriteEvent(object _0)
		{
			string[] values = new[]{
				Client.ExceptionStrings.SafeFormat("{0}", _0), 
			};
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199319, values, this);
		}

		/// <summary>
		/// If !condition, throws new FileTransferException
		/// </summary>
		public static void Assert(bool condition, object _0) { if (!condition) throw new FileTransferException(_0); }
	}
}
