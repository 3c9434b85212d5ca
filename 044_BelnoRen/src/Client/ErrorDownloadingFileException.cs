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
	public sealed class ErrorDownloadingFileException : BelnoRenException
	{
		internal ErrorDownloadingFileException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		
		internal static Exception Create(int hResult, string message)
		{
			return new ErrorDownloadingFileException(null, hResult, message);
		}

		private ErrorDownloadingFileException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public ErrorDownloadingFileException()
			: this(null, unchecked((int)3775070244), Client.ExceptionStrings.ErrorDownloadingFileException)
		{
			WriteEvent();
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public ErrorDownloadingFileException(System.Exception innerException)
			: this(innerException, unchecked((int)3775070244), Client.ExceptionStrings.ErrorDownloadingFileException)
		{
			WriteEvent();
		}

		private void WriteEvent()
		{
			string[] values = new string[]{
			};
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199332, values, this);
		}

		/// <summary>
		/// If !condition, throws new ErrorDownloadingFileException
		/// </summary>
		public static void Assert(bool condition) { if (!condition) throw new ErrorDownloadingFileException(); }
	}
}
