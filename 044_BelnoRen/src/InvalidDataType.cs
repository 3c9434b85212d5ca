/*
 * Defines the exception for a value that is invalid, carrying HResult -520093690 (0xe100_0006).
 * The public constructor fills the resource template with the offending object, and a failed
 * format falls back to the raw template through SafeFormat. It then logs an Error event with that
 * object. Create, called by General.TryCreateException, and the deserialization constructor
 * neither format nor log.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>Could not complete the requested operation; {0} is invalid</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed partial class InvalidDataType : BelnoRenException
    {
        internal InvalidDataType(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Factory target for General.TryCreateException: it uses the received message as is and
        /// writes no event.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new InvalidDataType(null, hResult, message);
        }
        
        InvalidDataType(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // Depends on the HResult assigned on the previous line; -520093690 formatted as eight
            // hex digits gives e1000006.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Could not complete the requested operation; {0} is invalid</summary>
        public InvalidDataType(object _0, Exception innerException = null)
            : this(innerException, -520093690, global::BelnoRen.General.ExceptionStrings.SafeFormat(global::BelnoRen.General.ExceptionStrings.InvalidDataType, _0))
        {
            // Logging follows the chained constructor, so Message is already formatted when this
            // exception is handed to the event writer.
            WriteEvent(_0);
        }
        private void WriteEvent(object _0)
        {
            // The event receives the value as its own string argument, separate from the formatted
            // message; null becomes empty.
            string[] arguments = new string[] { global::BelnoRen.General.ExceptionStrings.SafeFormat("{0}", _0) };
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238002694L, arguments, this);
        }

        ///<summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition, object _0)
        {
            // The message and event are built only when the condition fails, because the exception
            // is constructed only on that branch.
            if(!condition) throw new InvalidDataType(_0);
        }
    }
}
