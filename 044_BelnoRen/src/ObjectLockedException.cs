/*
 * Defines the exception for an operation blocked by an open object lock, carrying HResult
 * -520093685 (0xe100_000b). The public constructors take the default resource message, optionally
 * wrap an inner exception, and log the event at Error level. Create, used by
 * General.TryCreateException, and the deserialization constructor leave logging out, so only
 * exceptions raised by the public constructors appear in the event log.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>An open object lock is still held and the requested operation could not be completed</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed class ObjectLockedException : BelnoRenException
    {
        internal ObjectLockedException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Lets General.TryCreateException restore this type from its HResult; the message passes
        /// through and no event is written.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new ObjectLockedException(null, hResult, message);
        }
        
        ObjectLockedException(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // The help link depends on the HResult assigned above; -520093685 formatted as eight
            // hex digits gives e100000b.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="ObjectLockedException" /> exception class</summary>
        public ObjectLockedException()
            : this(null, -520093685, global::BelnoRen.General.ExceptionStrings.ObjectLockedException)
        {
            // Logging follows full initialization, so the event sees the final message and
            // HelpLink.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="ObjectLockedException" /> exception class</summary>
        public ObjectLockedException(Exception innerException)
            : this(innerException, -520093685, global::BelnoRen.General.ExceptionStrings.ObjectLockedException)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // Logged at Error level with no arguments; General.WriteEvent swallows any logging
            // exception, so this one still propagates.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238002699L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            // Raised only when the condition is false, and always with the default message.
            if(!condition) throw new ObjectLockedException();
        }
    }
}
