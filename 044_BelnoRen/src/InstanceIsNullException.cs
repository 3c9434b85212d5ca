/*
 * Defines the exception for a required value that was null, carrying HResult -520093691
 * (0xe100_0005). Its one public constructor fills the resource template with the caller's object,
 * so the message names what was null, and then logs an Error event with the same value. Create,
 * used by General.TryCreateException, and the deserialization constructor skip both the formatting
 * and the logging.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>Could not complete the requested operation; {0} is null</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed partial class InstanceIsNullException : BelnoRenException
    {
        internal InstanceIsNullException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Reached from General.TryCreateException; the message is taken as already formatted and
        /// no event is written.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new InstanceIsNullException(null, hResult, message);
        }
        
        InstanceIsNullException(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // HResult is set just above; -520093691 formatted with {0:x8} gives e1000005.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Could not complete the requested operation; {0} is null</summary>
        public InstanceIsNullException(object _0, Exception innerException = null)
            : this(innerException, -520093691, global::BelnoRen.General.ExceptionStrings.SafeFormat(global::BelnoRen.General.ExceptionStrings.InstanceIsNullException, _0))
        {
            WriteEvent(_0);
        }
        private void WriteEvent(object _0)
        {
            // The value is formatted again as the event's single argument. A null _0 comes out as
            // an empty string, and if formatting throws, SafeFormat returns the literal template
            // "{0}".
            string[] arguments = new string[] { global::BelnoRen.General.ExceptionStrings.SafeFormat("{0}", _0) };
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 3238002693L, arguments, this);
        }

        ///<summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition, object _0)
        {
            // The same value goes into both the message and the logged event, so callers should
            // pass something that identifies the null item.
            if(!condition) throw new InstanceIsNullException(_0);
        }
    }
}
