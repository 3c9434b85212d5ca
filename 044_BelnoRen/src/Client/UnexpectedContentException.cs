using System.Diagnostics;
using System.Resources;

namespace BelnoRen.Client
{
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class UnexpectedContentException : BelnoRenException
	{
		#region Construction...

		internal UnexpectedContentException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new UnexpectedContentException(null, hResult, message);
		}
		UnexpectedContentException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public int ErrorNumber { get { return Data["ErrorNumber"] is int ? (int)Data["ErrorNumber"] : 0; } }
		public string Description { get { return Data["Description"] as string; } }
		public UnexpectedContentException(int errorNumber, string description, System.Exception innerException = null)
			: this(innerException, unchecked((int)0xE1030005), ExceptionStrings.SafeFormat(Client.ExceptionStrings.UnexpectedContentException_int_ErrorNumber__string_Description_, errorNumber, description))
		{
			Data["ErrorNumber"] = errorNumber;
			Data["Description"] = description;
			WriteEvent(errorNumber, description);
		}
		void WriteEvent(int errorNumber, string description)
		{
			var info = new string[] { ExceptionStrings.SafeFormat("{0}", errorNumber), ExceptionStrings.SafeFormat("{0}", description) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030005L, info, this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition, int errorNumber, string description)
		{
			if (!condition)
				throw new UnexpectedContentException(errorNumber, description);
		}

		#endregion
	}
}
