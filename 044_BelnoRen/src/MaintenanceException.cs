/*
 * Defines the exception for a request refused while the server is in maintenance mode, carrying
 * HResult -520093687 (0xe100_0009). The public constructors take the default resource message and
 * log the event at Information level. Create, used by General.TryCreateException, and the
 * deserialization constructor build the exception without logging.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>Could not complete the requested operation; the server is currently in maintenance mode</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed class MaintenanceException : BelnoRenException
    {
        internal MaintenanceException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Used by General.TryCreateException to turn a matching HResult and message back into this
        /// type without writing an event.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new MaintenanceException(null, hResult, message);
        }
        
        MaintenanceException(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // Built from HResult, so the assignment above must come first; -520093687 formatted
            // with {0:x8} gives e1000009.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="MaintenanceException" /> exception class</summary>
        public MaintenanceException()
            : this(null, -520093687, global::BelnoRen.General.ExceptionStrings.MaintenanceException)
        {
            // Logging runs in the constructor body, after the chained constructor has completed
            // initialization.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="MaintenanceException" /> exception class</summary>
        public MaintenanceException(Exception innerException)
            : this(innerException, -520093687, global::BelnoRen.General.ExceptionStrings.MaintenanceException)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // Information is this type's event level; General.WriteEvent hides any logging
            // failure, so this exception still reaches the caller.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Information, 1090519049L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            // No message parameter here; the default resource text is always used.
            if(!condition) throw new MaintenanceException();
        }
    }
}
