using System;
using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.Diagnostics.CodeAnalysis;
using System.Security.Permissions;
using System.Diagnostics;

namespace BelnoRen.Shared
{
    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class InvalidPathException : BelnoRenException
    {
        internal InvalidPathException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new InvalidPathException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private InvalidPathException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public InvalidPathException(object _0, Exception innerException = null) : this(innerException, -520028136, ExceptionStrings.SafeFormat(ExceptionStrings.InvalidPathException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068248L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new InvalidPathException(_0); }
    }

    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class InvalidResumableFileException : BelnoRenException
    {
        internal InvalidResumableFileException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new InvalidResumableFileException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private InvalidResumableFileException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public InvalidResumableFileException(object _0, Exception innerException = null) : this(innerException, -520028135, ExceptionStrings.SafeFormat(ExceptionStrings.InvalidResumableFileException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068249L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new InvalidResumableFileException(_0); }
    }
    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class ManifestDoesNotExistForResumableFileException : BelnoRenException
    {
        internal ManifestDoesNotExistForResumableFileException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new ManifestDoesNotExistForResumableFileException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private ManifestDoesNotExistForResumableFileException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public ManifestDoesNotExistForResumableFileException(object _0, Exception innerException = null) : this(innerException, -520028134, ExceptionStrings.SafeFormat(ExceptionStrings.ManifestDoesNotExistForResumableFileException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068250L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new ManifestDoesNotExistForResumableFileException(_0); }
    }
    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class RestoreFilesAreInUseException : BelnoRenException
    {
        internal RestoreFilesAreInUseException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new RestoreFilesAreInUseException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private RestoreFilesAreInUseException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public RestoreFilesAreInUseException() : this(null, -520028133, ExceptionStrings.RestoreFilesAreInUseException) { WriteEvent(); }
        ///<summary>Variant for cases where there's an inner exception</summary>
        public RestoreFilesAreInUseException(Exception innerException) : this(innerException, -520028133, ExceptionStrings.RestoreFilesAreInUseException) { WriteEvent(); }

        void WriteEvent()
        {
            string[] stringList = new string[] { };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068251L, stringList, this);
        }

        public static void Assert(bool condition) { if (!condition) throw new RestoreFilesAreInUseException(); }
    }
    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class ResumableFileMustExistException : BelnoRenException
    {
        internal ResumableFileMustExistException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new ResumableFileMustExistException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private ResumableFileMustExistException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public ResumableFileMustExistException() : this(null, -520028132, ExceptionStrings.ResumableFileMustExistException) { WriteEvent(); }
        ///<summary>Variant for cases where there's an inner exception</summary>
        public ResumableFileMustExistException(Exception innerException) : this(innerException, -520028132, ExceptionStrings.ResumableFileMustExistException) { WriteEvent(); }

        void WriteEvent()
        {
            string[] stringList = new string[] { };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068252L, stringList, this);
        }

        public static void Assert(bool condition) { if (!condition) throw new ResumableFileMustExistException(); }
    }
    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class ResumeFileIsCorruptedException : BelnoRenException
    {
        internal ResumeFileIsCorruptedException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new ResumeFileIsCorruptedException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private ResumeFileIsCorruptedException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public ResumeFileIsCorruptedException(object _0, Exception innerException = null) : this(innerException, -520028131, ExceptionStrings.SafeFormat(ExceptionStrings.ResumeFileIsCorruptedException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068253L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new ResumeFileIsCorruptedException(_0); }
    }

    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class TaskAlreadyStartedException : BelnoRenException
    {
        internal TaskAlreadyStartedException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new TaskAlreadyStartedException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private TaskAlreadyStartedException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public TaskAlreadyStartedException(object _0, Exception innerException = null) : this(innerException, -520028130, ExceptionStrings.SafeFormat(ExceptionStrings.TaskAlreadyStartedException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068254L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new TaskAlreadyStartedException(_0); }
    }

    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class TaskDisposedException : BelnoRenException
    {
        internal TaskDisposedException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new TaskDisposedException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private TaskDisposedException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public TaskDisposedException(object _0, Exception innerException = null) : this(innerException, -520028129, ExceptionStrings.SafeFormat(ExceptionStrings.TaskDisposedException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068255L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new TaskDisposedException(_0); }
    }

    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class TaskDisposedWhileRunningException : BelnoRenException
    {
        internal TaskDisposedWhileRunningException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new TaskDisposedWhileRunningException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private TaskDisposedWhileRunningException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public TaskDisposedWhileRunningException(object _0, Exception innerException = null) : this(innerException, -520028128, ExceptionStrings.SafeFormat(ExceptionStrings.TaskDisposedWhileRunningException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068256L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new TaskDisposedWhileRunningException(_0); }
    }
    [Serializable]
    [SuppressMessage("Microsoft.Design", "CA1032:ImplementStandardExceptionConstructors")]
    [SuppressMessage("Microsoft.Maintainability", "CA1500:VariableNamesShouldNotMatchFieldNames")]
    [SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")] // Implemented though no matching field
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed partial class TaskNotRunningException : BelnoRenException
    {
        internal TaskNotRunningException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }

        internal static Exception Create(int hResult, string message)
        {
            return new TaskNotRunningException(null, hResult, message);
        }

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")] // Simplicity
        private TaskNotRunningException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = ExceptionStrings.HelpLinkFormat(HResult, GetType().FullName);
        }
        public TaskNotRunningException(object _0, Exception innerException = null) : this(innerException, -520028127, ExceptionStrings.SafeFormat(ExceptionStrings.TaskNotRunningException, _0)) { WriteEvent(_0); }

        void WriteEvent(object _0)
        {
            string[] stringList = new[] { ExceptionStrings.SafeFormat("{0}", _0) };
            Shared.WriteEvent(Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, EventLogEntryType.Error, 3238068257L, stringList, this);
        }

        public static void Assert(bool condition, object _0) { if (!condition) throw new TaskNotRunningException(_0); }
    }
}
