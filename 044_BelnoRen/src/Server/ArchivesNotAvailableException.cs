namespace BelnoRen.Server {
    using BelnoRen;
    using BelnoRen.Server;
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Runtime.Serialization;

    /// <summary>
    /// This exception is thrown when the archives table is locked and currently not available.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerNonUserCode]
    [DebuggerStepThrough]
    public sealed class ArchivesNotAvailableException : BelnoRenException
    {
        #region Parameterless Constructors

        /// <summary>
        /// Initializes a new instance of the ArchivesNotAvailableException class.
        /// </summary>
        public ArchivesNotAvailableException()
            : this((global::System.Exception)null, -519962542, global::BelnoRen.Server.ExceptionStrings.ArchivesNotAvailableException)
        {
            this.WriteEvent();
        }

        /// <summary>
        /// Initializes a new instance of the ArchivesNotAvailableException class.
        /// </summary>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        public ArchivesNotAvailableException(global::System.Exception innerException)
            : this(innerException, -519962542, global::BelnoRen.Server.ExceptionStrings.ArchivesNotAvailableException)
        {
            this.WriteEvent();
        }

        private void WriteEvent()
        {
            string[] ReplacementStrings = new string[0];
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, global::System.Diagnostics.EventLogEntryType.Error, 3238133842, ReplacementStrings, this);
        }

        #endregion


        #region Deserialization Constructors

        internal ArchivesNotAvailableException(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base (info, context) 
        {

        }

        #endregion

        #region Code Generated Constructors

        internal static global::System.Exception Create(int hResult, string message)
        {
            return new ArchivesNotAvailableException((global::System.Exception)null, hResult, message);
        }

        /// <summary>
        /// Initializes a new instance of the ArchivesNotAvailableException class.
        /// </summary>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        /// <param name="hResult">COM HResult number to use for this exception</param>
        /// <param name="message">Exception message</param>
        private ArchivesNotAvailableException(global::System.Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            this.HResult = hResult;
            this.HelpLink = ExceptionStrings.HelpLinkFormat(this.HResult, this.GetType().FullName);
        }
        #endregion

        /// <summary>
        /// Assertion which throws a BelnoRenException if a condition is false.
        /// </summary>
        /// <param name="condition">Condition to assert</param>
        public static void Assert(bool condition)
        {
            if (false == condition)
                throw new ArchivesNotAvailableException();
        }

    }
}
