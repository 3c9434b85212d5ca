/*
 * Defines the exception for rejected credentials, carrying HResult -1593835513 (0xa100_0007). Its
 * two public constructors, one of them wrapping an inner exception, both use the fixed resource
 * message and log a Warning event with no arguments. Create, used by General.TryCreateException to
 * rebuild the exception from an HResult, and the deserialization constructor bypass that logging.
 * The message never includes the username.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>The specified username or password is incorrect</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed class InvalidUsernameOrPassword : BelnoRenException
    {
        internal InvalidUsernameOrPassword(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Rebuilds the exception from an HResult and message received elsewhere, through
        /// General.TryCreateException; this path writes no event.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new InvalidUsernameOrPassword(null, hResult, message);
        }
        
        InvalidUsernameOrPassword(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // Reads the HResult assigned above; -1593835513 formatted with {0:x8} gives a1000007.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="InvalidUsernameOrPassword" /> exception class</summary>
        public InvalidUsernameOrPassword()
            : this(null, -1593835513, global::BelnoRen.General.ExceptionStrings.InvalidUsernameOrPassword)
        {
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="InvalidUsernameOrPassword" /> exception class</summary>
        public InvalidUsernameOrPassword(Exception innerException)
            : this(innerException, -1593835513, global::BelnoRen.General.ExceptionStrings.InvalidUsernameOrPassword)
        {
            // The inner exception is stored before logging, so the event's exception object
            // carries it.
            WriteEvent();
        }
        private void WriteEvent()
        {
            // An empty array because the fixed message has no placeholders to report.
            string[] arguments = new string[0];
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260871L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            // Throws with the default message and no inner exception.
            if(!condition) throw new InvalidUsernameOrPassword();
        }
    }
}
