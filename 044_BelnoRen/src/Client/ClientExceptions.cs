using System.Diagnostics;
using System.Resources;

namespace BelnoRen.Client
{
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class BadStateTransitionException : BelnoRenException
	{
		#region Construction...

		internal BadStateTransitionException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new BadStateTransitionException(null, hResult, message);
		}
		BadStateTransitionException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public BadStateTransitionException()
			: this(null, unchecked((int)0xE1030009), Client.ExceptionStrings.BadStateTransitionException)
		{
			WriteEvent();
		}
		public BadStateTransitionException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE1030009), Client.ExceptionStrings.BadStateTransitionException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030009L, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new BadStateTransitionException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class CouldNotAttachToQuickBooksException : BelnoRenException
	{
		#region Construction...

		internal CouldNotAttachToQuickBooksException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new CouldNotAttachToQuickBooksException(null, hResult, message);
		}
		CouldNotAttachToQuickBooksException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public CouldNotAttachToQuickBooksException()
			: this(null, unchecked((int)0xE103000A), Client.ExceptionStrings.CouldNotAttachToQuickBooksException)
		{
			WriteEvent();
		}
		public CouldNotAttachToQuickBooksException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE103000A), Client.ExceptionStrings.CouldNotAttachToQuickBooksException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC103000AL, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new CouldNotAttachToQuickBooksException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class DirectoryDoesNotExistException : BelnoRenException
	{
		#region Construction...

		internal DirectoryDoesNotExistException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new DirectoryDoesNotExistException(null, hResult, message);
		}
		DirectoryDoesNotExistException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public DirectoryDoesNotExistException(object _0, System.Exception innerException = null)
			: this(innerException, unchecked((int)0xE103000B), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.DirectoryDoesNotExistException, _0))
		{
			WriteEvent(_0);
		}
		void WriteEvent(object _0)
		{
			var info = new string[] { ExceptionStrings.SafeFormat("{0}", _0) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC103000BL, info, this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new DirectoryDoesNotExistException(_0);
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class DirectoryIsRelativeException : BelnoRenException
	{
		#region Construction...

		internal DirectoryIsRelativeException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new DirectoryIsRelativeException(null, hResult, message);
		}
		DirectoryIsRelativeException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public DirectoryIsRelativeException()
			: this(null, unchecked((int)0xE103000C), Client.ExceptionStrings.DirectoryIsRelativeException)
		{
			WriteEvent();
		}
		public DirectoryIsRelativeException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE103000C), Client.ExceptionStrings.DirectoryIsRelativeException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC103000CL, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new DirectoryIsRelativeException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class QBWFileRequiredException : BelnoRenException
	{
		#region Construction...

		internal QBWFileRequiredException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new QBWFileRequiredException(null, hResult, message);
		}
		QBWFileRequiredException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public QBWFileRequiredException()
			: this(null, unchecked((int)0xE103000D), Client.ExceptionStrings.QBWFileRequiredException)
		{
			WriteEvent();
		}
		public QBWFileRequiredException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE103000D), Client.ExceptionStrings.QBWFileRequiredException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC103000DL, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new QBWFileRequiredException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class RestoreFailedDownloadException : BelnoRenException
	{
		#region Construction...

		internal RestoreFailedDownloadException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new RestoreFailedDownloadException(null, hResult, message);
		}
		RestoreFailedDownloadException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public RestoreFailedDownloadException()
			: this(null, unchecked((int)0xE103000E), Client.ExceptionStrings.RestoreFailedDownloadException)
		{
			WriteEvent();
		}
		public RestoreFailedDownloadException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE103000E), Client.ExceptionStrings.RestoreFailedDownloadException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC103000EL, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new RestoreFailedDownloadException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class InvalidRotationAngleException : BelnoRenException
	{
		#region Construction...

		internal InvalidRotationAngleException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new InvalidRotationAngleException(null, hResult, message);
		}
		InvalidRotationAngleException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public InvalidRotationAngleException(object _0, System.Exception innerException = null)
			: this(innerException, unchecked((int)0xE103000F), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.InvalidRotationAngleException, _0))
		{
			WriteEvent(_0);
		}
		void WriteEvent(object _0)
		{
			var info = new string[] { ExceptionStrings.SafeFormat("{0}", _0) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC103000FL, info, this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition, object _0)
		{
			if (!condition)
				throw new InvalidRotationAngleException(_0);
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class DocumentNotValidException : BelnoRenException
	{
		#region Construction...

		internal DocumentNotValidException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new DocumentNotValidException(null, hResult, message);
		}
		DocumentNotValidException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public DocumentNotValidException()
			: this(null, unchecked((int)0xE1030010), Client.ExceptionStrings.DocumentNotValidException)
		{
			WriteEvent();
		}
		public DocumentNotValidException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE1030010), Client.ExceptionStrings.DocumentNotValidException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030010L, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new DocumentNotValidException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class FileCorruptedException : BelnoRenException
	{
		#region Construction...

		internal FileCorruptedException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new FileCorruptedException(null, hResult, message);
		}
		FileCorruptedException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public FileCorruptedException()
			: this(null, unchecked((int)0xE1030011), Client.ExceptionStrings.FileCorruptedException)
		{
			WriteEvent();
		}
		public FileCorruptedException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE1030011), Client.ExceptionStrings.FileCorruptedException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030011L, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new FileCorruptedException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class FileTooBigException : BelnoRenException
	{
		#region Construction...

		internal FileTooBigException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new FileTooBigException(null, hResult, message);
		}
		FileTooBigException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public FileTooBigException()
			: this(null, unchecked((int)0xE1030012), Client.ExceptionStrings.FileTooBigException)
		{
			WriteEvent();
		}
		public FileTooBigException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE1030012), Client.ExceptionStrings.FileTooBigException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030012L, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new FileTooBigException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class InvalidSerializationPathException : BelnoRenException
	{
		#region Construction...

		internal InvalidSerializationPathException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new InvalidSerializationPathException(null, hResult, message);
		}
		InvalidSerializationPathException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public InvalidSerializationPathException()
			: this(null, unchecked((int)0xE1030013), Client.ExceptionStrings.InvalidSerializationPathException)
		{
			WriteEvent();
		}
		public InvalidSerializationPathException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE1030013), Client.ExceptionStrings.InvalidSerializationPathException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030013L, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new InvalidSerializationPathException();
		}

		#endregion
	}
	[System.Serializable]
	[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	[DebuggerNonUserCode]
	[DebuggerStepThrough]
	public sealed class FatalStartupException : BelnoRenException
	{
		#region Construction...

		internal FatalStartupException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
		internal static System.Exception Create(int hResult, string message)
		{
			return new FatalStartupException(null, hResult, message);
		}
		FatalStartupException(System.Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			HResult = hResult;
			HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
		}
		public FatalStartupException()
			: this(null, unchecked((int)0xE1030014), Client.ExceptionStrings.FatalStartupException)
		{
			WriteEvent();
		}
		public FatalStartupException(System.Exception innerException)
			: this(innerException, unchecked((int)0xE1030014), Client.ExceptionStrings.FatalStartupException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030014L, new string[0], this);
		}

		#endregion

		#region Assert Methods...

		public static void Assert(bool condition)
		{
			if (!condition)
				throw new FatalStartupException();
		}
		public FatalStartupException(string svcName, System.Exception innerException = null)
			: this(innerException, unchecked((int)0xE1030014), Client.ExceptionStrings.SafeFormat(Client.ExceptionStrings.FatalStartupException_string_svcName_, svcName))
		{
			WriteEvent(svcName);
		}
		void WriteEvent(string svcName)
		{
			var info = new string[] { ExceptionStrings.SafeFormat("{0}", svcName) };
			Client.WriteEvent(Client.EventLogName, Client.EventSourceName, Client.EventCategoryId, EventLogEntryType.Error, 0xC1030015L, info, this);
		}
		public static void Assert(bool condition, string svcName)
		{
			if (!condition)
				throw new FatalStartupException(svcName);
		}

		#endregion
	}
}
