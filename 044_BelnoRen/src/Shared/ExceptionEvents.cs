/*
 * Defines eighteen sealed exception types that derive from BelnoRenException and follow the same
 * pattern. Each type has a fixed HResult, from 0xe1010005 to 0xe1010016, a message taken from
 * Shared.ExceptionStrings, and an event id that goes up by one along with the HResult. Every
 * public constructor chains to a private core constructor, which sets HResult and then HelpLink,
 * and then calls WriteEvent, which passes the formatted arguments to Shared.WriteEvent as an Error
 * entry. The internal Create factory and the serialization constructor skip that event. The static
 * Assert methods throw a new instance when their condition is false.
 */
namespace BelnoRen.Shared
{
	using System;
	using System.CodeDom.Compiler;
	using System.Diagnostics;
	using System.Runtime.Serialization;

	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class PropNotFoundException : BelnoRenException
	{
		/// <summary>
		/// The formatter calls this deserialization constructor for this [Serializable] type. It
		/// only restores base state and does not call WriteEvent, so an instance rebuilt from
		/// serialized data records no second event.
		/// </summary>
		internal PropNotFoundException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Factory that accepts any HResult and message. It calls the private constructor directly,
		/// so the caller's code replaces 0xe1010005, no inner exception is attached and no event is
		/// written. The return type is Exception, so a caller needs a cast to use the concrete
		/// type.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new PropNotFoundException(null, hResult, message);
		}

		/// <summary>
		/// Core constructor that every public constructor chains to. The message arrives already
		/// formatted, and the inner exception may be null.
		/// </summary>
		private PropNotFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			// HResult must be assigned before the next line reads it. In the other order, HelpLink
			// would be built from the base class's default HResult instead of this type's code.
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// The two arguments fill the placeholders of the PropNotFoundException resource string.
		/// The unchecked cast is needed because 0xe1010005 (3774939141) exceeds int.MaxValue, so
		/// its bits are reinterpreted as the int -520028155.
		/// </summary>
		public PropNotFoundException(object _0, object _1, Exception innerException = null)
			: this(innerException, unchecked((int)0xe1010005), Shared.ExceptionStrings.SafeFormat(Shared.ExceptionStrings.PropNotFoundException, _0, _1))
		{
			// This runs after the chained constructors have set Message, HResult and HelpLink. The
			// event is therefore recorded when the object is built, even if it is never thrown.
			WriteEvent(_0, _1);
		}
		void WriteEvent(object _0, object _1)
		{
			// Each argument is formatted on its own, so the event receives one string per argument
			// in argument order, apart from the combined Message text.
			string[] messages = {
				Shared.ExceptionStrings.SafeFormat(@"{0}", _0),
				Shared.ExceptionStrings.SafeFormat(@"{0}", _1),
			};
			// The id is a long literal because 3238068229 exceeds int.MaxValue. Across this file
			// the ids run from 3238068229 to 3238068246, one per type, in step with the HResult
			// values.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068229L, messages, this);
		}
		
		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition, object _0, object _1)
		{
			// The caller evaluates both arguments on every call. The message is only formatted,
			// and the event only written, when the condition is false.
			if (!condition)
				throw new PropNotFoundException(_0, _1);
		}
	}

	/// <summary>
	/// Message-only type: its resource text takes no arguments, so its two public constructors
	/// differ only in whether an inner exception is attached.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class BeginFileNotCalledException : BelnoRenException
	{
		/// <summary>
		/// Restores serialized state only. No event is logged on deserialization.
		/// </summary>
		internal BeginFileNotCalledException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Skips WriteEvent and the fixed code 0xe1010006. Whatever HResult the caller passes is
		/// the one stored and used in HelpLink.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new BeginFileNotCalledException(null, hResult, message);
		}

		private BeginFileNotCalledException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			// Set first so that the HelpLink on the next line is derived from this code.
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Passes the same code and resource string as the overload below and then logs. Only the
		/// inner exception, null here, differs.
		/// </summary>
		public BeginFileNotCalledException()
			: this(null, unchecked((int)0xe1010006), Shared.ExceptionStrings.BeginFileNotCalledException)
		{
			WriteEvent();
		}
		public BeginFileNotCalledException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010006), Shared.ExceptionStrings.BeginFileNotCalledException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			// Empty array: the event carries no insertion strings because this message has no
			// arguments.
			string[] messages = {
			};
			// Event id 3238068230 is one above PropNotFoundException's, matching the step from
			// 0xe1010005 to 0xe1010006.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068230L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Takes no extra arguments, so a passing check costs only the boolean test.
			if (!condition)
				throw new BeginFileNotCalledException();
		}
	}

	/// <summary>
	/// This is a separate type from SearchIndexCorruptedException further down. That type has its
	/// own code (0xe101000d against 0xe1010007) and its own event id, so a catch for one does not
	/// catch the other.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class CorruptedSearchIndexException : BelnoRenException
	{
		internal CorruptedSearchIndexException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Like the other Create factories, this returns an instance that has written no event and
		/// carries the caller's HResult.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new CorruptedSearchIndexException(null, hResult, message);
		}

		private CorruptedSearchIndexException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			// HelpLink is derived from the code just set and the runtime type's full name.
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		public CorruptedSearchIndexException()
			: this(null, unchecked((int)0xe1010007), Shared.ExceptionStrings.CorruptedSearchIndexException)
		{
			WriteEvent();
		}
		/// <summary>
		/// Keeps the original cause in InnerException, while the code, message and event id stay
		/// those of this type.
		/// </summary>
		public CorruptedSearchIndexException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010007), Shared.ExceptionStrings.CorruptedSearchIndexException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] messages = {
			};
			// Passes an empty insertion list with event id 3238068231.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068231L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Builds through the parameterless constructor, so the thrown instance has no inner
			// exception.
			if (!condition)
				throw new CorruptedSearchIndexException();
		}
	}

	/// <summary>
	/// Same shape as the other message-only types, with code 0xe1010008.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class FileIndexExceededException : BelnoRenException
	{
		internal FileIndexExceededException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// No event is written, and hResult need not match 0xe1010008.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new FileIndexExceededException(null, hResult, message);
		}

		private FileIndexExceededException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Constructing an instance logs immediately, so an instance that is created but never
		/// thrown still leaves an event.
		/// </summary>
		public FileIndexExceededException()
			: this(null, unchecked((int)0xe1010008), Shared.ExceptionStrings.FileIndexExceededException)
		{
			WriteEvent();
		}
		public FileIndexExceededException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010008), Shared.ExceptionStrings.FileIndexExceededException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			// No arguments, so no insertion strings.
			string[] messages = {
			};
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068232L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Throws a fresh instance on each failure. Each failure therefore logs its own event.
			if (!condition)
				throw new FileIndexExceededException();
		}
	}

	/// <summary>
	/// Code 0xe1010009, paired with event id 3238068233.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class IndexFilesNotFoundException : BelnoRenException
	{
		internal IndexFilesNotFoundException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Bypasses logging and the fixed code.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new IndexFilesNotFoundException(null, hResult, message);
		}

		private IndexFilesNotFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Resource message with no placeholders, followed by an immediate event.
		/// </summary>
		public IndexFilesNotFoundException()
			: this(null, unchecked((int)0xe1010009), Shared.ExceptionStrings.IndexFilesNotFoundException)
		{
			WriteEvent();
		}
		public IndexFilesNotFoundException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010009), Shared.ExceptionStrings.IndexFilesNotFoundException)
		{
			WriteEvent();
		}
		/// <summary>
		/// The error entry type and the log, source and category values come from Shared and are
		/// the same for every type in this file. Only the id and the strings vary.
		/// </summary>
		void WriteEvent()
		{
			string[] messages = {
			};
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068233L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// A true condition returns without allocating anything.
			if (!condition)
				throw new IndexFilesNotFoundException();
		}
	}

	/// <summary>
	/// Code 0xe101000a. In its unchecked int form this is -520028150, five above
	/// PropNotFoundException's -520028155.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class InvalidFileFormatException : BelnoRenException
	{
		internal InvalidFileFormatException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Factory that records no event.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new InvalidFileFormatException(null, hResult, message);
		}

		private InvalidFileFormatException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Chains to the core constructor with no inner exception, then logs.
		/// </summary>
		public InvalidFileFormatException()
			: this(null, unchecked((int)0xe101000a), Shared.ExceptionStrings.InvalidFileFormatException)
		{
			WriteEvent();
		}
		/// <summary>
		/// Wraps a caught exception. The wrapped exception is kept as InnerException and is not
		/// logged separately here.
		/// </summary>
		public InvalidFileFormatException(Exception innerException)
			: this(innerException, unchecked((int)0xe101000a), Shared.ExceptionStrings.InvalidFileFormatException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] messages = {
			};
			// Event id 3238068234.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068234L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Throws only when the condition is false.
			if (!condition)
				throw new InvalidFileFormatException();
		}
	}

	/// <summary>
	/// Code 0xe101000b, event id 3238068235.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class MissmatchedBeginEndException : BelnoRenException
	{
		internal MissmatchedBeginEndException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Caller-supplied code and message. No event is written.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new MissmatchedBeginEndException(null, hResult, message);
		}

		private MissmatchedBeginEndException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Same fixed message as the overload below. Both overloads call WriteEvent after the chain
		/// completes.
		/// </summary>
		public MissmatchedBeginEndException()
			: this(null, unchecked((int)0xe101000b), Shared.ExceptionStrings.MissmatchedBeginEndException)
		{
			WriteEvent();
		}
		public MissmatchedBeginEndException(Exception innerException)
			: this(innerException, unchecked((int)0xe101000b), Shared.ExceptionStrings.MissmatchedBeginEndException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			// No insertion strings.
			string[] messages = {
			};
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068235L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// A false condition throws a new instance built with the parameterless constructor.
			if (!condition)
				throw new MissmatchedBeginEndException();
		}
	}

	/// <summary>
	/// Code 0xe101000c, event id 3238068236.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class NoFileNameProvidedException : BelnoRenException
	{
		internal NoFileNameProvidedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Skips WriteEvent.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new NoFileNameProvidedException(null, hResult, message);
		}

		private NoFileNameProvidedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Logs on construction, with no inner exception.
		/// </summary>
		public NoFileNameProvidedException()
			: this(null, unchecked((int)0xe101000c), Shared.ExceptionStrings.NoFileNameProvidedException)
		{
			WriteEvent();
		}
		/// <summary>
		/// Passes innerException to the base constructor through the core constructor.
		/// </summary>
		public NoFileNameProvidedException(Exception innerException)
			: this(innerException, unchecked((int)0xe101000c), Shared.ExceptionStrings.NoFileNameProvidedException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] messages = {
			};
			// Event id 3238068236 with no insertion strings.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068236L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Check helper for this type.
			if (!condition)
				throw new NoFileNameProvidedException();
		}
	}

	/// <summary>
	/// Code 0xe101000d. This is not the same type as CorruptedSearchIndexException.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class SearchIndexCorruptedException : BelnoRenException
	{
		internal SearchIndexCorruptedException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Returns an instance that has written no event.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new SearchIndexCorruptedException(null, hResult, message);
		}

		private SearchIndexCorruptedException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Uses the SearchIndexCorruptedException resource string, which is a different string from
		/// the CorruptedSearchIndexException resource.
		/// </summary>
		public SearchIndexCorruptedException()
			: this(null, unchecked((int)0xe101000d), Shared.ExceptionStrings.SearchIndexCorruptedException)
		{
			WriteEvent();
		}
		public SearchIndexCorruptedException(Exception innerException)
			: this(innerException, unchecked((int)0xe101000d), Shared.ExceptionStrings.SearchIndexCorruptedException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] messages = {
			};
			// Event id 3238068237.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068237L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Throws only on a false condition.
			if (!condition)
				throw new SearchIndexCorruptedException();
		}
	}

	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class UnknownPropertyException : BelnoRenException
	{
		/// <summary>
		/// Deserialization restores state without logging.
		/// </summary>
		internal UnknownPropertyException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Returns an unlogged instance with the caller's code and message.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new UnknownPropertyException(null, hResult, message);
		}

		/// <summary>
		/// Core constructor. HResult is set before HelpLink reads it.
		/// </summary>
		private UnknownPropertyException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// A single argument fills the UnknownPropertyException resource string. The optional
		/// innerException defaults to null, so callers may pass just the argument.
		/// </summary>
		public UnknownPropertyException(object _0, Exception innerException = null)
			: this(innerException, unchecked((int)0xe101000e), Shared.ExceptionStrings.SafeFormat(Shared.ExceptionStrings.UnknownPropertyException, _0))
		{
			// Logs the raw argument, formatted on its own, in addition to the combined Message.
			WriteEvent(_0);
		}
		void WriteEvent(object _0)
		{
			// One insertion string, formatted separately from the message template.
			string[] messages = {
				Shared.ExceptionStrings.SafeFormat(@"{0}", _0),
			};
			// Event id 3238068238, paired with code 0xe101000e.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068238L, messages, this);
		}
		
		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			// The argument is evaluated on every call but only formatted when the check fails. The
			// thrown instance has no inner exception.
			if (!condition)
				throw new UnknownPropertyException(_0);
		}
	}

	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class ZipCompressionException : BelnoRenException
	{
		/// <summary>
		/// Deserialization constructor. No event is written.
		/// </summary>
		internal ZipCompressionException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Factory that bypasses code 0xe101000f and the event.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new ZipCompressionException(null, hResult, message);
		}

		/// <summary>
		/// Code first, then HelpLink derived from it.
		/// </summary>
		private ZipCompressionException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// One-argument message. An optional inner exception may carry the underlying failure.
		/// </summary>
		public ZipCompressionException(object _0, Exception innerException = null)
			: this(innerException, unchecked((int)0xe101000f), Shared.ExceptionStrings.SafeFormat(Shared.ExceptionStrings.ZipCompressionException, _0))
		{
			// Runs after construction completes, so the event is logged before any throw.
			WriteEvent(_0);
		}
		void WriteEvent(object _0)
		{
			// The single argument becomes the only insertion string.
			string[] messages = {
				Shared.ExceptionStrings.SafeFormat(@"{0}", _0),
			};
			// Event id 3238068239.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068239L, messages, this);
		}
		
		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition, object _0)
		{
			// Throws a new instance with the given argument when the condition is false.
			if (!condition)
				throw new ZipCompressionException(_0);
		}
	}

	/// <summary>
	/// Code 0xe1010010, event id 3238068240. The low digits of both values keep rising together.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class BackupFilesAreInUseException : BelnoRenException
	{
		internal BackupFilesAreInUseException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// No event, caller's HResult.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new BackupFilesAreInUseException(null, hResult, message);
		}

		private BackupFilesAreInUseException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Fixed message with no arguments, logged on construction.
		/// </summary>
		public BackupFilesAreInUseException()
			: this(null, unchecked((int)0xe1010010), Shared.ExceptionStrings.BackupFilesAreInUseException)
		{
			WriteEvent();
		}
		public BackupFilesAreInUseException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010010), Shared.ExceptionStrings.BackupFilesAreInUseException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			// No insertion strings.
			string[] messages = {
			};
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068240L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// A true condition does nothing.
			if (!condition)
				throw new BackupFilesAreInUseException();
		}
	}

	/// <summary>
	/// Code 0xe1010011, event id 3238068241.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class BackupFilesNotFoundException : BelnoRenException
	{
		internal BackupFilesNotFoundException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Unlogged factory.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new BackupFilesNotFoundException(null, hResult, message);
		}

		private BackupFilesNotFoundException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Logs once per constructed instance.
		/// </summary>
		public BackupFilesNotFoundException()
			: this(null, unchecked((int)0xe1010011), Shared.ExceptionStrings.BackupFilesNotFoundException)
		{
			WriteEvent();
		}
		public BackupFilesNotFoundException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010011), Shared.ExceptionStrings.BackupFilesNotFoundException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] messages = {
			};
			// Event id 3238068241 with an empty insertion list.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068241L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Throws when the condition is false.
			if (!condition)
				throw new BackupFilesNotFoundException();
		}
	}

	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class ControlInvokeException : BelnoRenException
	{
		/// <summary>
		/// Deserialization restores state only.
		/// </summary>
		internal ControlInvokeException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Bypasses the fixed code 0xe1010012 and logging.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new ControlInvokeException(null, hResult, message);
		}

		private ControlInvokeException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Two arguments fill the ControlInvokeException resource string. An optional inner
		/// exception follows them.
		/// </summary>
		public ControlInvokeException(object _0, object _1, Exception innerException = null)
			: this(innerException, unchecked((int)0xe1010012), Shared.ExceptionStrings.SafeFormat(Shared.ExceptionStrings.ControlInvokeException, _0, _1))
		{
			// Passes both raw arguments on so each becomes its own insertion string.
			WriteEvent(_0, _1);
		}
		void WriteEvent(object _0, object _1)
		{
			// Two insertion strings, in the same order as the constructor arguments.
			string[] messages = {
				Shared.ExceptionStrings.SafeFormat(@"{0}", _0),
				Shared.ExceptionStrings.SafeFormat(@"{0}", _1),
			};
			// Event id 3238068242.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068242L, messages, this);
		}
		
		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition, object _0, object _1)
		{
			// Both arguments are evaluated on every call. Formatting and logging happen only when
			// the check fails.
			if (!condition)
				throw new ControlInvokeException(_0, _1);
		}
	}

	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class CouldNotOpenZipException : BelnoRenException
	{
		/// <summary>
		/// Deserialization does not log.
		/// </summary>
		internal CouldNotOpenZipException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Unlogged factory for this type.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new CouldNotOpenZipException(null, hResult, message);
		}

		private CouldNotOpenZipException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Two-argument message with code 0xe1010013.
		/// </summary>
		public CouldNotOpenZipException(object _0, object _1, Exception innerException = null)
			: this(innerException, unchecked((int)0xe1010013), Shared.ExceptionStrings.SafeFormat(Shared.ExceptionStrings.CouldNotOpenZipException, _0, _1))
		{
			WriteEvent(_0, _1);
		}
		void WriteEvent(object _0, object _1)
		{
			// One insertion string per argument.
			string[] messages = {
				Shared.ExceptionStrings.SafeFormat(@"{0}", _0),
				Shared.ExceptionStrings.SafeFormat(@"{0}", _1),
			};
			// Event id 3238068243.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068243L, messages, this);
		}
		
		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition, object _0, object _1)
		{
			// Throws with the two arguments on a false condition. The thrown instance has no inner
			// exception.
			if (!condition)
				throw new CouldNotOpenZipException(_0, _1);
		}
	}

	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed partial class CouldNotUnzipException : BelnoRenException
	{
		/// <summary>
		/// Deserialization does not log.
		/// </summary>
		internal CouldNotUnzipException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// No event, caller's HResult.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new CouldNotUnzipException(null, hResult, message);
		}

		private CouldNotUnzipException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Two-argument message with code 0xe1010014. The inner exception is optional.
		/// </summary>
		public CouldNotUnzipException(object _0, object _1, Exception innerException = null)
			: this(innerException, unchecked((int)0xe1010014), Shared.ExceptionStrings.SafeFormat(Shared.ExceptionStrings.CouldNotUnzipException, _0, _1))
		{
			WriteEvent(_0, _1);
		}
		void WriteEvent(object _0, object _1)
		{
			// Same two-string layout as the other two-argument types.
			string[] messages = {
				Shared.ExceptionStrings.SafeFormat(@"{0}", _0),
				Shared.ExceptionStrings.SafeFormat(@"{0}", _1),
			};
			// Event id 3238068244.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068244L, messages, this);
		}
		
		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition, object _0, object _1)
		{
			// Throws only when the condition is false.
			if (!condition)
				throw new CouldNotUnzipException(_0, _1);
		}
	}

	/// <summary>
	/// Code 0xe1010015, event id 3238068245.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class FileCorruptException : BelnoRenException
	{
		internal FileCorruptException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Factory that writes no event.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new FileCorruptException(null, hResult, message);
		}

		private FileCorruptException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Fixed message, logged immediately.
		/// </summary>
		public FileCorruptException()
			: this(null, unchecked((int)0xe1010015), Shared.ExceptionStrings.FileCorruptException)
		{
			WriteEvent();
		}
		/// <summary>
		/// Keeps the cause as InnerException.
		/// </summary>
		public FileCorruptException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010015), Shared.ExceptionStrings.FileCorruptException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] messages = {
			};
			// Event id 3238068245 with no insertion strings.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068245L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Throws on a false condition.
			if (!condition)
				throw new FileCorruptException();
		}
	}

	/// <summary>
	/// The last type, with code 0xe1010016 and event id 3238068246, the top of both ranges in this
	/// file.
	/// </summary>
	[Serializable, DebuggerNonUserCode, DebuggerStepThrough, GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
	public sealed class FileIsEmtpyException : BelnoRenException
	{
		internal FileIsEmtpyException(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{ }

		/// <summary>
		/// Returns an unlogged instance.
		/// </summary>
		internal static Exception Create(int hResult, string message)
		{
			return new FileIsEmtpyException(null, hResult, message);
		}

		private FileIsEmtpyException(Exception innerException, int hResult, string message)
			: base(message, innerException)
		{
			this.HResult = hResult;
			this.HelpLink = Shared.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
		}
		/// <summary>
		/// Logs on construction, with no inner exception.
		/// </summary>
		public FileIsEmtpyException()
			: this(null, unchecked((int)0xe1010016), Shared.ExceptionStrings.FileIsEmtpyException)
		{
			WriteEvent();
		}
		public FileIsEmtpyException(Exception innerException)
			: this(innerException, unchecked((int)0xe1010016), Shared.ExceptionStrings.FileIsEmtpyException)
		{
			WriteEvent();
		}
		void WriteEvent()
		{
			string[] messages = {
			};
			// Event id 3238068246.
			Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238068246L, messages, this);
		}

		/// <summary>
		/// Test if the condition is false then throw an instance of this exception
		/// </summary>
		public static void Assert(bool condition)
		{
			// Throws a new instance when the condition is false.
			if (!condition)
				throw new FileIsEmtpyException();
		}
	}
}
