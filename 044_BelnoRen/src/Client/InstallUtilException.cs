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
	public sealed class InstallUtilException : BelnoRenException
	{
		internal InstallUtilException(SerializationInfo info, StreamingContext context) : base(info, context) { }
		
		internal static Exception Create(int hResult, string message)
		{
			return new InstallUtilException(null, hResult, message);
		}

		private InstallUtilException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = Client.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
		}

		/// <summary>
		/// Creates the exception and writes it to the EventLog as an error.
		/// </summary>
		public InstallUtilException(int errorCode, string logDir, System.Exception innerException = null)
			: this(innerException, unchecked((int)3775070230), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.InstallUtilException_int_errorCode__string_logDir_,
				errorCode, logDir))
		{
			WriteEvent(errorCode, logDir);
		}

		private void WriteEvent(int errorCode, string logDir)
		{
			string[] values = new[]{
				Client.ExceptionStrings.SafeFormat("{0:x}", errorCode), 
				Client.ExceptionStrings.SafeFormat("{0}", logDir), 
			};
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 3238199318, values, this);
		}

		/// <summary>
		/// If !condition, throws new InstallUtilException
		/// </summary>
		public static void Assert(bool condition, int errorCode, string logDir) { if (!condition) throw new InstallUtilException(errorCode, logDir); }
	}
}
