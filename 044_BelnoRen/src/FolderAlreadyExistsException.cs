/*
 * Defines the exception for a remote folder that already exists, carrying HResult -1593835516
 * (0xa100_0004), which General.TryCreateException maps back to this type. The public constructors
 * take the message from the resource string and log a Warning event. Create and the
 * deserialization constructor build the instance without logging. Like FileAlreadyExistsException
 * and ObjectAlreadyExists, it also implements INameCollisionException.
 */
namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>The remote folder already exists and the requested action could not be completed</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed class FolderAlreadyExistsException : BelnoRenException, INameCollisionException
    {
        /// <summary>
        /// Used when deserializing; the base class restores the state, and no event is written on
        /// this path.
        /// </summary>
        internal FolderAlreadyExistsException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Called by General.TryCreateException when an incoming HResult matches this type. The
        /// message is kept as given, and the private constructor logs nothing.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new FolderAlreadyExistsException(null, hResult, message);
        }
        
        FolderAlreadyExistsException(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            // HelpLinkFormat reads HResult, so HResult has to be assigned first; -1593835516
            // formatted with {0:x8} gives a1000004 in the link.
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="FolderAlreadyExistsException" /> exception class</summary>
        public FolderAlreadyExistsException()
            : this(null, -1593835516, global::BelnoRen.General.ExceptionStrings.FolderAlreadyExistsException)
        {
            // Runs after the chained constructor, so the logged exception already holds its
            // message, HResult and HelpLink.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="FolderAlreadyExistsException" /> exception class</summary>
        public FolderAlreadyExistsException(Exception innerException)
            : this(innerException, -1593835516, global::BelnoRen.General.ExceptionStrings.FolderAlreadyExistsException)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // General.WriteEvent swallows any failure from the event log, so a logging problem
            // never replaces or hides this exception.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260868L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            // Uses the parameterless constructor, so the message is always the default resource
            // text.
            if(!condition) throw new FolderAlreadyExistsException();
        }
    }
}
