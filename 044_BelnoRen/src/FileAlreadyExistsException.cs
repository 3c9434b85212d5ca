namespace BelnoRen
{
    using System;
    using System.Runtime.Serialization;
    
    /// <summary>The remote item already exists and the requested action could not be completed</summary>
    [Serializable, System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute(), System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Design", "CA1064")]
    public sealed partial class FileAlreadyExistsException : BelnoRenException, INameCollisionException
    {
        /// <summary>
        /// Restores an instance during deserialization without writing an event.
        /// </summary>
        internal FileAlreadyExistsException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
        
        /// <summary>
        /// Used by General.TryCreateException for a code received from elsewhere. No event is
        /// written, so the remote failure is not logged again locally.
        /// </summary>
        internal static Exception Create(int hResult, String message)
        {
            return new FileAlreadyExistsException(null, hResult, message);
        }
        
        /// <summary>
        /// Common constructor. HResult is assigned before HelpLink is built from it: -1593835517
        /// appears in the link as a1000003.
        /// </summary>
        FileAlreadyExistsException(Exception innerException, int hResult, String message)
            : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = global::BelnoRen.General.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        /// <summary>Initializes a new instance of the <see cref="FileAlreadyExistsException" /> exception class</summary>
        public FileAlreadyExistsException()
            : this(null, -1593835517, global::BelnoRen.General.ExceptionStrings.FileAlreadyExistsException)
        {
            // The parameterless and inner-exception forms both log with the same event ID and no
            // arguments.
            WriteEvent();
        }
        /// <summary>Initializes a new instance of the <see cref="FileAlreadyExistsException" /> exception class</summary>
        public FileAlreadyExistsException(Exception innerException)
            : this(innerException, -1593835517, global::BelnoRen.General.ExceptionStrings.FileAlreadyExistsException)
        {
            WriteEvent();
        }
        private void WriteEvent()
        {
            string[] arguments = new string[0];
            // General.WriteEvent never throws, so logging cannot replace this exception with
            // another.
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260867L, arguments, this);
        }
        /// <summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition)
        {
            if(!condition) throw new FileAlreadyExistsException();
        }
        
        /// <summary>An item named '{name}' already exists in the destination folder and the requested action could not be completed</summary>
        public FileAlreadyExistsException(String name, Exception innerException = null)
            : this(innerException, -1593835517, global::BelnoRen.General.ExceptionStrings.SafeFormat(global::BelnoRen.General.ExceptionStrings.FileAlreadyExistsException_string_name_, name))
        {
            // The named form logs under a different event ID from the unnamed form, passing the
            // name as its single argument.
            WriteEvent(name);
        }
        private void WriteEvent(String name)
        {
            // SafeFormat with "{0}" turns a null name into an empty string instead of failing.
            string[] arguments = new string[] { global::BelnoRen.General.ExceptionStrings.SafeFormat("{0}", name) };
            global::BelnoRen.General.WriteEvent(global::BelnoRen.General.EventLogName, global::BelnoRen.General.EventSourceName, global::BelnoRen.General.EventCategoryId, System.Diagnostics.EventLogEntryType.Warning, 2164260892L, arguments, this);
        }

        ///<summary>Throws this exception if the supplied condition evaluates to false</summary>
        public static void Assert(bool condition, String name)
        {
            if(!condition) throw new FileAlreadyExistsException(name);
        }
    }
}
