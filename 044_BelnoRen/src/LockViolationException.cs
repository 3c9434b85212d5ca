/*
 * Defines the exception for an operation blocked because a write lock is already held, carrying
 * HResult -1593835512 (0xa100_0008). The public constructors set the default resource message,
 * optionally keep an inner exception, and then log a Warning event. General.TryCreateException
 * rebuilds it through Create, which writes no event, and the deserialization constructor writes
 * none either.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>A write lock is already held and the requested operation could not be completed</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed class LockViolationException : BelnoRenException
    {
        internal LockViolationException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Factory hook for General.TryCreateException; the caller's message replaces the resource
        /// text and no event is written.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new LockViolationException(null, hResult, message);
        }
        
        LockViolationException(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // HResult must already be set here; -1593835512 formatted with {0:x8} gives a1000008
            // in the help link.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="LockViolationException" /> exception class</summary>
        public LockViolationException()
            : this(null, -1593835512, global::BelnoRen.General.ExceptionStrings.LockViolationException)
        {
            // Logged only after the message, HResult and HelpLink are in place.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="LockViolationException" /> exception class</summary>
        public LockViolationException(Exception innerException)
            : this(innerException, -1593835512, global::BelnoRen.General.ExceptionStrings.LockViolationException)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // Any exception from the event log is caught inside General.WriteEvent, so
            // constructing this exception cannot fail because of logging.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260872L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            // Always uses the default message; no detail about the lock is included.
            if(!condition) throw new LockViolationException();
        }
    }
}
