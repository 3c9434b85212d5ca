namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>Access was denied; the client lacks the necessary authority to perform the requested action</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed partial class AccessDenied : BelnoRenException
    {
        /// <summary>
        /// Restores an instance during deserialization. No event is written here, so a copy that
        /// crosses a serialization boundary is not logged a second time.
        /// </summary>
        internal AccessDenied(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Called only by General.TryCreateException, to rebuild this error from a code and message
        /// received from elsewhere. It writes no event log entry, because the error was already
        /// recorded where it was raised.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new AccessDenied(null, hResult, message);
        }
        
        /// <summary>
        /// Every constructor funnels through here. The HResult is set before HelpLink because the
        /// link is formatted from it: -1593835519 prints as a1000001 in the link.
        /// </summary>
        AccessDenied(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="AccessDenied" /> exception class</summary>
        public AccessDenied()
            : this(null, -1593835519, global::BelnoRen.General.ExceptionStrings.AccessDenied)
        {
            // The event is written after construction, so the logged exception already carries its
            // HResult, message and HelpLink.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="AccessDenied" /> exception class</summary>
        public AccessDenied(Exception innerException)
            : this(innerException, -1593835519, global::BelnoRen.General.ExceptionStrings.AccessDenied)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // A failure to log is swallowed by General.WriteEvent, so this constructor never
            // throws because of the event log.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260865L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            if(!condition) throw new AccessDenied();
        }
        
        /// <summary>Access was denied to '{message}'; the client lacks the necessary authority to perform the requested action</summary>
        public AccessDenied(String message, Exception innerException = null)
            : this(innerException, -1593835519, global::BelnoRen.General.ExceptionStrings.SafeFormat(global::BelnoRen.General.ExceptionStrings.AccessDenied_string_message_, message))
        {
            // The raw message goes to the event log as an argument, separately from the formatted
            // Message text.
            WriteEvent(message);
        }
        private void WriteEvent(String message)
        {
            // SafeFormat turns a null message into an empty string rather than throwing.
            string[] arguments = new string[] { global::BelnoRen.General.ExceptionStrings.SafeFormat("{0}", message) };
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260893L, arguments, this);
        }

        ///<summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition, String message)
        {
            if(!condition) throw new AccessDenied(message);
        }
    }
}
