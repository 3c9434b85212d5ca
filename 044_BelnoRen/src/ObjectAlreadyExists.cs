/*
 * Defines the exception for a remote object that already exists, carrying HResult -1593835510
 * (0xa100_000a). The public constructors use the default resource message and log a Warning event.
 * It implements INameCollisionException, like FileAlreadyExistsException and
 * FolderAlreadyExistsException, so one handler for that interface covers all three. Create, used
 * by General.TryCreateException, and deserialization skip logging.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>The remote object already exists and the requested action could not be completed</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed class ObjectAlreadyExists : BelnoRenException, INameCollisionException
    {
        internal ObjectAlreadyExists(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Target of General.TryCreateException for this HResult; the given message is used
        /// unchanged and nothing is logged.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new ObjectAlreadyExists(null, hResult, message);
        }
        
        ObjectAlreadyExists(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // Reads HResult, which is set first; -1593835510 formatted with {0:x8} gives a100000a,
            // in lowercase hex.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="ObjectAlreadyExists" /> exception class</summary>
        public ObjectAlreadyExists()
            : this(null, -1593835510, global::BelnoRen.General.ExceptionStrings.ObjectAlreadyExists)
        {
            // Runs once the chained constructor has set the message and codes, so the event
            // records a complete exception.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="ObjectAlreadyExists" /> exception class</summary>
        public ObjectAlreadyExists(Exception innerException)
            : this(innerException, -1593835510, global::BelnoRen.General.ExceptionStrings.ObjectAlreadyExists)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // Logs no arguments, since the default message names no object; a failing event log is
            // ignored inside General.WriteEvent.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260874L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            // Throws the default form, with no inner exception and no name of the conflicting
            // object.
            if(!condition) throw new ObjectAlreadyExists();
        }
    }
}
