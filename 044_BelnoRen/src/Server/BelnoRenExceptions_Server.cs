using System;
using System.Runtime.Serialization;
using System.Security;
using System.Diagnostics;
using System.CodeDom.Compiler;

namespace BelnoRen.Server
{
    #region DatabaseConnectionRequiredException
    /// <summary>
    /// This exception is thrown when a connection to the database is required and none was provided, most often you should create one using 
    /// the IDatabaseFactory.CreateConnection method and pass it to the code being invoked inside of the using block.
    /// </summary>
    /// <remarks>Not all code in BelnoRen is aware of your database connection requirements, so ALWAYS wrap all code interacting with the database with a using block.
    /// This exception is thrown to enforce that the caller creates a connection and manages it's lifespan, failure to do so could result in
    /// unmanaged database connections increasing the probability of deadlocks, timeouts and SQL Server performance overhead.
    /// </remarks>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class DatabaseConnectionRequiredException : BelnoRenException
    {
        internal DatabaseConnectionRequiredException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new DatabaseConnectionRequiredException(null, hResult, message); }

        private DatabaseConnectionRequiredException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="DatabaseConnectionRequiredException"]/*'/>
        public DatabaseConnectionRequiredException(object _0, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe102006d), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.DatabaseConnectionRequiredException, _0))
        {
            this.WriteEvent(_0);
        }

        private void WriteEvent(object _0)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133869, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="DatabaseConnectionRequiredException"]/*'/>
        public static void Assert(bool condition, object _0)
        {
            if (!condition)
                throw new DatabaseConnectionRequiredException(_0);
        }
    }
    #endregion

    #region InvalidMediaTypeTransitionException
    /// <summary>
    /// This exception is thrown when an invalid media type transition is required, such as from Fixed to Editable. An error is logged in the events viewer.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class InvalidMediaTypeTransitionException : BelnoRenException
    {
        internal InvalidMediaTypeTransitionException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new InvalidMediaTypeTransitionException(null, hResult, message); }

        private InvalidMediaTypeTransitionException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidMediaTypeTransitionException"]/*'/>
        public InvalidMediaTypeTransitionException(object _0, object _1, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe102006e), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvalidMediaTypeTransitionException, _0, _1))
        {
            this.WriteEvent(_0, _1);
        }

        private void WriteEvent(object _0, object _1)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133870, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidMediaTypeTransitionException"]/*'/>
        public static void Assert(bool condition, object _0, object _1)
        {
            if (!condition)
                throw new InvalidMediaTypeTransitionException(_0, _1);
        }
    }
    #endregion

    #region MediaGenerationExistsException
    /// <summary>
    /// This exception is thrown when more than one media generation for the matching document exists, indicating a database level transaction consistency error. Please contact support.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class MediaGenerationExistsException : BelnoRenException
    {
        internal MediaGenerationExistsException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new MediaGenerationExistsException(null, hResult, message); }

        private MediaGenerationExistsException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="MediaGenerationExistsException"]/*'/>
        public MediaGenerationExistsException()
            : this(null, unchecked((Int32)0xe102006f), Server.ExceptionStrings.MediaGenerationExistsException)
        {
            this.WriteEvent();
        }

        /// <include file='Documentation.xml' path='//member[@name="MediaGenerationExistsException"]/*'/>
        public MediaGenerationExistsException(Exception innerException)
            : this(innerException, unchecked((Int32)0xe102006f), Server.ExceptionStrings.MediaGenerationExistsException)
        {
            this.WriteEvent();
        }

        private void WriteEvent()
        {
            string[] eventData = { };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133871, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="MediaGenerationExistsException"]/*'/>
        public static void Assert(bool condition)
        {
            if (!condition)
                throw new MediaGenerationExistsException();
        }
    }
    #endregion

    #region IncorrectMediaGenerationException
    /// <summary>
    /// This exception is thrown when an incorrect media generation value is provided indicating a database level transaction consistency error. Please contact support.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class IncorrectMediaGenerationException : BelnoRenException
    {
        internal IncorrectMediaGenerationException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new IncorrectMediaGenerationException(null, hResult, message); }

        private IncorrectMediaGenerationException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="IncorrectMediaGenerationException"]/*'/>
        public IncorrectMediaGenerationException(object _0, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe1020070), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.IncorrectMediaGenerationException, _0))
        {
            this.WriteEvent(_0);
        }

        private void WriteEvent(object _0)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133872, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="IncorrectMediaGenerationException"]/*'/>
        public static void Assert(bool condition, object _0)
        {
            if (!condition)
                throw new IncorrectMediaGenerationException(_0);
        }
    }
    #endregion

    #region ProgramFailedException
    /// <summary>
    /// This exception is an autogenerated catch all for errors occurring within a task that do not have any more specific error messages.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class ProgramFailedException : BelnoRenException
    {
        internal ProgramFailedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new ProgramFailedException(null, hResult, message); }

        private ProgramFailedException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="ProgramFailedException"]/*'/>
        public ProgramFailedException(object _0, object _1, object _2, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe1020071), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.ProgramFailedException, _0, _1, _2))
        {
            this.WriteEvent(_0, _1, _2);
        }

        private void WriteEvent(object _0, object _1, object _2)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1), Server.ExceptionStrings.SafeFormat("{0}", _2) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133873, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="ProgramFailedException"]/*'/>
        public static void Assert(bool condition, object _0, object _1, object _2)
        {
            if (!condition)
                throw new ProgramFailedException(_0, _1, _2);
        }
    }
    #endregion

    #region SlaveNotReplicatingDataException
    /// <summary>
    /// Thrown when replication is required to be functional in the current context and is not functional, connect to the master server and determine why replication is broken.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class SlaveNotReplicatingDataException : BelnoRenException
    {
        internal SlaveNotReplicatingDataException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new SlaveNotReplicatingDataException(null, hResult, message); }

        private SlaveNotReplicatingDataException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="SlaveNotReplicatingDataException"]/*'/>
        public SlaveNotReplicatingDataException(object _0, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe1020072), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.SlaveNotReplicatingDataException, _0))
        {
            this.WriteEvent(_0);
        }

        private void WriteEvent(object _0)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133874, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="SlaveNotReplicatingDataException"]/*'/>
        public static void Assert(bool condition, object _0)
        {
            if (!condition)
                throw new SlaveNotReplicatingDataException(_0);
        }
    }
    #endregion

    #region VersionMismatchException
    /// <summary>
    /// This exception indicates that you are attempting to perform some operation between the Server and a client that requires one or both of them to be of a certain version number and they are not.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class VersionMismatchException : BelnoRenException
    {
        internal VersionMismatchException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new VersionMismatchException(null, hResult, message); }

        private VersionMismatchException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="VersionMismatchException"]/*'/>
        public VersionMismatchException(object _0, object _1, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe1020073), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.VersionMismatchException, _0, _1))
        {
            this.WriteEvent(_0, _1);
        }

        private void WriteEvent(object _0, object _1)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133875, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="VersionMismatchException"]/*'/>
        public static void Assert(bool condition, object _0, object _1)
        {
            if (!condition)
                throw new VersionMismatchException(_0, _1);
        }
    }
    #endregion

    #region BackupOrRestoreOperationFailedException
    /// <summary>
    /// Thrown when a backup or restore operation fails, check the events viewer on the computer hosting the SQL Server instance for details.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class BackupOrRestoreOperationFailedException : BelnoRenException
    {
        internal BackupOrRestoreOperationFailedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new BackupOrRestoreOperationFailedException(null, hResult, message); }

        private BackupOrRestoreOperationFailedException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="BackupOrRestoreOperationFailedException"]/*'/>
        public BackupOrRestoreOperationFailedException(object _0, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe1020074), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.BackupOrRestoreOperationFailedException, _0))
        {
            this.WriteEvent(_0);
        }

        private void WriteEvent(object _0)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133876, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="BackupOrRestoreOperationFailedException"]/*'/>
        public static void Assert(bool condition, object _0)
        {
            if (!condition)
                throw new BackupOrRestoreOperationFailedException(_0);
        }
    }
    #endregion

    #region ActivityNotFoundOrLockedException
    /// <summary>
    /// This exception is thrown when an activity for the given document machine name host was not found or has previously been locked.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class ActivityNotFoundOrLockedException : BelnoRenException
    {
        internal ActivityNotFoundOrLockedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new ActivityNotFoundOrLockedException(null, hResult, message); }

        private ActivityNotFoundOrLockedException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="ActivityNotFoundOrLockedException"]/*'/>
        public ActivityNotFoundOrLockedException(object _0, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe1020075), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.ActivityNotFoundOrLockedException, _0))
        {
            this.WriteEvent(_0);
        }

        private void WriteEvent(object _0)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133877, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="ActivityNotFoundOrLockedException"]/*'/>
        public static void Assert(bool condition, object _0)
        {
            if (!condition)
                throw new ActivityNotFoundOrLockedException(_0);
        }
    }
    #endregion

    #region DocumentAlreadyCompleteException
    /// <summary>
    /// This exception is thrown when an operation expects an incomplete document but instead was passed a complete document. This occurs when using APIs to add pages to a document which may only occur on incomplete documents.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class DocumentAlreadyCompleteException : BelnoRenException
    {
        internal DocumentAlreadyCompleteException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new DocumentAlreadyCompleteException(null, hResult, message); }

        private DocumentAlreadyCompleteException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="DocumentAlreadyCompleteException"]/*'/>
        public DocumentAlreadyCompleteException(object _0, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe1020076), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.DocumentAlreadyCompleteException, _0))
        {
            this.WriteEvent(_0);
        }

        private void WriteEvent(object _0)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133878, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="DocumentAlreadyCompleteException"]/*'/>
        public static void Assert(bool condition, object _0)
        {
            if (!condition)
                throw new DocumentAlreadyCompleteException(_0);
        }
    }
    #endregion

    #region DocumentVersionSyncException
    /// <summary>
    /// This exception is thrown when an operation requires all versions of a document be at the same revision and it is not.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class DocumentVersionSyncException : BelnoRenException
    {
        internal DocumentVersionSyncException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new DocumentVersionSyncException(null, hResult, message); }

        private DocumentVersionSyncException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="DocumentVersionSyncException"]/*'/>
        public DocumentVersionSyncException()
            : this(null, unchecked((Int32)0xe1020077), Server.ExceptionStrings.DocumentVersionSyncException)
        {
            this.WriteEvent();
        }

        /// <include file='Documentation.xml' path='//member[@name="DocumentVersionSyncException"]/*'/>
        public DocumentVersionSyncException(Exception innerException)
            : this(innerException, unchecked((Int32)0xe1020077), Server.ExceptionStrings.DocumentVersionSyncException)
        {
            this.WriteEvent();
        }

        private void WriteEvent()
        {
            string[] eventData = { };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133879, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="DocumentVersionSyncException"]/*'/>
        public static void Assert(bool condition)
        {
            if (!condition)
                throw new DocumentVersionSyncException();
        }
    }
    #endregion

    #region InvalidDocumentChunkException
    /// <summary>
    /// A generic exception thrown when an internal serialization technique fails to read from or write to a chunk of data.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class InvalidDocumentChunkException : BelnoRenException
    {
        internal InvalidDocumentChunkException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new InvalidDocumentChunkException(null, hResult, message); }

        private InvalidDocumentChunkException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidDocumentChunkException"]/*'/>
        public InvalidDocumentChunkException()
            : this(null, unchecked((Int32)0xe1020078), Server.ExceptionStrings.InvalidDocumentChunkException)
        {
            this.WriteEvent();
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidDocumentChunkException"]/*'/>
        public InvalidDocumentChunkException(Exception innerException)
            : this(innerException, unchecked((Int32)0xe1020078), Server.ExceptionStrings.InvalidDocumentChunkException)
        {
            this.WriteEvent();
        }

        private void WriteEvent()
        {
            string[] eventData = { };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133880, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidDocumentChunkException"]/*'/>
        public static void Assert(bool condition)
        {
            if (!condition)
                throw new InvalidDocumentChunkException();
        }
    }
    #endregion

    #region InvalidSchemaRevisionException
    /// <summary>
    /// This exception is thrown when the local XML schema has an invalid or unexpected schema revision. This should never be seen in a production release and only during a pre-release version where XML schema changes occurred.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class InvalidSchemaRevisionException : BelnoRenException
    {
        internal InvalidSchemaRevisionException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new InvalidSchemaRevisionException(null, hResult, message); }

        private InvalidSchemaRevisionException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidSchemaRevisionException"]/*'/>
        public InvalidSchemaRevisionException()
            : this(null, unchecked((Int32)0xe1020079), Server.ExceptionStrings.InvalidSchemaRevisionException)
        {
            this.WriteEvent();
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidSchemaRevisionException"]/*'/>
        public InvalidSchemaRevisionException(Exception innerException)
            : this(innerException, unchecked((Int32)0xe1020079), Server.ExceptionStrings.InvalidSchemaRevisionException)
        {
            this.WriteEvent();
        }

        private void WriteEvent()
        {
            string[] eventData = { };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133881, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidSchemaRevisionException"]/*'/>
        public static void Assert(bool condition)
        {
            if (!condition)
                throw new InvalidSchemaRevisionException();
        }
    }
    #endregion

    #region ActivityMustBeLockedException
    /// <summary>
    /// This exception is thrown when an operation expected the activity to be locked and it is not.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class ActivityMustBeLockedException : BelnoRenException
    {
        internal ActivityMustBeLockedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new ActivityMustBeLockedException(null, hResult, message); }

        private ActivityMustBeLockedException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="ActivityMustBeLockedException"]/*'/>
        public ActivityMustBeLockedException(object _0, object _1, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe102007a), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.ActivityMustBeLockedException, _0, _1))
        {
            this.WriteEvent(_0, _1);
        }

        private void WriteEvent(object _0, object _1)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0), Server.ExceptionStrings.SafeFormat("{0}", _1) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133882, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="ActivityMustBeLockedException"]/*'/>
        public static void Assert(bool condition, object _0, object _1)
        {
            if (!condition)
                throw new ActivityMustBeLockedException(_0, _1);
        }
    }
    #endregion

    #region CancelWorkflowActivityException
    /// <summary>
    /// Thrown when cancelling a workflow activity fails during an attempt to clean it up, try again after deleting the workflow activity XML data file from the database.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class CancelWorkflowActivityException : BelnoRenException
    {
        internal CancelWorkflowActivityException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new CancelWorkflowActivityException(null, hResult, message); }

        private CancelWorkflowActivityException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="CancelWorkflowActivityException"]/*'/>
        public CancelWorkflowActivityException()
            : this(null, unchecked((Int32)0xe102007b), Server.ExceptionStrings.CancelWorkflowActivityException)
        {
            this.WriteEvent();
        }

        /// <include file='Documentation.xml' path='//member[@name="CancelWorkflowActivityException"]/*'/>
        public CancelWorkflowActivityException(Exception innerException)
            : this(innerException, unchecked((Int32)0xe102007b), Server.ExceptionStrings.CancelWorkflowActivityException)
        {
            this.WriteEvent();
        }

        private void WriteEvent()
        {
            string[] eventData = { };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133883, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="CancelWorkflowActivityException"]/*'/>
        public static void Assert(bool condition)
        {
            if (!condition)
                throw new CancelWorkflowActivityException();
        }
    }
    #endregion

    #region CouldNotRetrieveReportingConsumeDateException
    /// <summary>
    /// Thrown when the reporting consume date could not be retrieved.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class CouldNotRetrieveReportingConsumeDateException : BelnoRenException
    {
        internal CouldNotRetrieveReportingConsumeDateException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new CouldNotRetrieveReportingConsumeDateException(null, hResult, message); }

        private CouldNotRetrieveReportingConsumeDateException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="CouldNotRetrieveReportingConsumeDateException"]/*'/>
        public CouldNotRetrieveReportingConsumeDateException()
            : this(null, unchecked((Int32)0xe102007c), Server.ExceptionStrings.CouldNotRetrieveReportingConsumeDateException)
        {
            this.WriteEvent();
        }

        /// <include file='Documentation.xml' path='//member[@name="CouldNotRetrieveReportingConsumeDateException"]/*'/>
        public CouldNotRetrieveReportingConsumeDateException(Exception innerException)
            : this(innerException, unchecked((Int32)0xe102007c), Server.ExceptionStrings.CouldNotRetrieveReportingConsumeDateException)
        {
            this.WriteEvent();
        }

        private void WriteEvent()
        {
            string[] eventData = { };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133884, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="CouldNotRetrieveReportingConsumeDateException"]/*'/>
        public static void Assert(bool condition)
        {
            if (!condition)
                throw new CouldNotRetrieveReportingConsumeDateException();
        }
    }
    #endregion

    #region InvalidAuthorizeNetResponseException
    /// <summary>
    /// Thrown when there is a problem with the response from Authorize.NET.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class InvalidAuthorizeNetResponseException : BelnoRenException
    {
        internal InvalidAuthorizeNetResponseException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(Int32 hResult, string message) { return new InvalidAuthorizeNetResponseException(null, hResult, message); }

        private InvalidAuthorizeNetResponseException(Exception innerException, Int32 hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidAuthorizeNetResponseException"]/*'/>
        public InvalidAuthorizeNetResponseException(object _0, Exception innerException = null)
            : this(innerException, unchecked((Int32)0xe102007d), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.InvalidAuthorizeNetResponseException, _0))
        {
            this.WriteEvent(_0);
        }

        private void WriteEvent(object _0)
        {
            string[] eventData = { Server.ExceptionStrings.SafeFormat("{0}", _0) };
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, 3238133885, eventData, this);
        }

        /// <include file='Documentation.xml' path='//member[@name="InvalidAuthorizeNetResponseException"]/*'/>
        public static void Assert(bool condition, object _0)
        {
            if (!condition)
                throw new InvalidAuthorizeNetResponseException(_0);
        }
    }
    #endregion

}
