using System.Diagnostics;
using System.Resources;

namespace BelnoRen.Client
{
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class DriveAlreadyInUseException : BelnoRenException
	{
		#region Construction...

		internal DriveAlreadyInUseException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new DriveAlreadyInUseException(null, hResult, message);
		}
		DriveAlreadyInUseException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public DriveAlreadyInUseException(object _0, System.Exception innerException = null)
			: this(innerException, unchecked((int)0xE1030007), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.DriveAlreadyInUseException, _0))
		{
			WriteEvent(_0);
		}
		void WriteEvent(object _0)
		{
			var info = new string[] { ExceptionStrings.SafeFormat("{0}", _0) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030007L, info, this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new DriveAlreadyInUseException(_0);
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class CouldNotOpenManifestException : BelnoRenException
	{
		#region Construction...

		internal CouldNotOpenManifestException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new CouldNotOpenManifestException(null, hResult, message);
		}
		CouldNotOpenManifestException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public CouldNotOpenManifestException(object _0, System.Exception innerException = null)
			: this(innerException, unchecked((int)0xE1030008), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.CouldNotOpenManifestException, _0))
		{
			WriteEvent(_0);
		}
		void WriteEvent(object _0)
		{
			var info = new string[] { ExceptionStrings.SafeFormat("{0}", _0) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030008L, info, this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new CouldNotOpenManifestException(_0);
		}

		#endregion
	}
}
