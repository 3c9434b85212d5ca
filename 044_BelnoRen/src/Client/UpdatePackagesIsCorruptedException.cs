using System.Diagnostics;
using System.Resources;

namespace BelnoRen.Client
{
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class UpdatePackagesIsCorruptedException : BelnoRenException
	{
		#region Construction...

		internal UpdatePackagesIsCorruptedException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new UpdatePackagesIsCorruptedException(null, hResult, message);
		}
		UpdatePackagesIsCorruptedException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public UpdatePackagesIsCorruptedException()
			: this(null, unchecked((int)0xE1030004), Client.ExceptionStrings.UpdatePackagesIsCorruptedException)
		{
			WriteEvent();
		}
		public UpdatePackagesIsCorruptedException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE1030004), Client.ExceptionStrings.UpdatePackagesIsCorruptedException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030004L, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new UpdatePackagesIsCorruptedException();
		}

		#endregion
	}
}
