namespace BelnoRen.Server {
    using BelnoRen;
    using BelnoRen.Server;
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Runtime.Serialization;
    using System.ComponentModel;

    /// <summary>
    /// This exception is thrown when an admin group is being assigned to a supervisor for a user invitation.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerNonUserCode]
    [DebuggerStepThrough]
    public sealed partial class UnsupportedGroupInInvitationException : BelnoRenException
    {
        #region Parameter Constructors

        /// <summary>
        /// Initializes a new instance of the UnsupportedGroupInInvitationException class with the supervisor parameter.
        /// </summary>
        /// <param name="supervisor">Localizable parameter, supervisor.</param>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        public UnsupportedGroupInInvitationException(object supervisor, global::System.Exception innerException = null)
            : this(innerException, -519962540, global::BelnoRen.Server.ExceptionStrings.SafeFormat(global::BelnoRen.Server.ExceptionStrings.UnsupportedGroupInInvitationException, supervisor))
        {
            this.WriteEvent(supervisor);
        }

        private void WriteEvent(object supervisor)
        {
            string[] ReplacementStrings = new string[]{BelnoRen.Server.ExceptionStrings.SafeFormat("{0}", supervisor)};
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, global::System.Diagnostics.EventLogEntryType.Error, 3238133844, ReplacementStrings, this);
        }

        #endregion

        #region Deserialization Constructors

        internal UnsupportedGroupInInvitationException(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base (info, context) 
        {

        }

        #endregion

        #region Code Generated Constructors

        internal static global::System.Exception Create(int hResult, string message)
        {
            return new UnsupportedGroupInInvitationException((global::System.Exception)null, hResult, message);
        }

        /// <summary>
        /// Initializes a new instance of the UnsupportedGroupInInvitationException class.
        /// </summary>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        /// <param name="hResult">COM HResult number to use for this exception</param>
        /// <param name="message">Exception message</param>
        private UnsupportedGroupInInvitationException(global::System.Exception innerException, int hResult, string message)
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
        public static void Assert(bool condition, object supervisor)
        {
            if (false == condition)
                throw new UnsupportedGroupInInvitationException(supervisor);
        }

    }
}
