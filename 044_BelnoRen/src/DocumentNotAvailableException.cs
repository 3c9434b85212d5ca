namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>The requested document could not be found or is not available:
    /// This usually signifies that the requested document is too old to be stored in the version log, or
    /// would otherwise require too much time to be restored.</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed class DocumentNotAvailableException : BelnoRenException
    {
        /// <summary>
        /// Restores an instance during deserialization and writes no event log entry.
        /// </summary>
        internal DocumentNotAvailableException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Rebuilds this error from a code and message for General.TryCreateException. No event is
        /// logged, unlike the public constructors.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new DocumentNotAvailableException(null, hResult, message);
        }
        
        /// <summary>
        /// Shared by every constructor. HResult must be set first, because HelpLink is derived from
        /// it (-520093694 gives e1000002).
        /// </summary>
        DocumentNotAvailableException(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="DocumentNotAvailableException" /> exception class</summary>
        public DocumentNotAvailableException()
            : this(null, -520093694, global::BelnoRen.General.ExceptionStrings.DocumentNotAvailableException)
        {
            // Logged as Error severity, unlike the Warning-level a100 codes. The event is written
            // only after all fields are set.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="DocumentNotAvailableException" /> exception class</summary>
        public DocumentNotAvailableException(Exception innerException)
            : this(innerException, -520093694, global::BelnoRen.General.ExceptionStrings.DocumentNotAvailableException)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // Any exception thrown while logging is swallowed inside General.WriteEvent.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238002690L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            if(!condition) throw new DocumentNotAvailableException();
        }
        /// <summary>Gets the default message</summary>
        public static new string GetMessage() { return global::BelnoRen.General.ExceptionStrings.DocumentNotAvailableException; }
    }
}
