namespace BelnoRen.Server {
    using BelnoRen;
    using BelnoRen.Server;
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Runtime.Serialization;
    using System.ComponentModel;

    /// <summary>
    /// This exception is thrown when someone tries to change the status of an order to an invalid status.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerNonUserCode]
    [DebuggerStepThrough]
    public sealed partial class InvalidOrderStatusException : BelnoRenException
    {
        #region Parameter Constructors

        /// <summary>
        /// Initializes a new instance of the InvalidOrderStatusException class with the status and orderStatus parameters.
        /// </summary>
        /// <param name="status">Localizable parameter, statusName.</param>
        /// <param name="orderStatus">Localizable parameter, displayName.</param>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        public InvalidOrderStatusException(object status, object orderStatus, global::System.Exception innerException = null)
            : this(innerException, -519962543, global::BelnoRen.Server.ExceptionStrings.SafeFormat(global::BelnoRen.Server.ExceptionStrings.InvalidOrderStatusException, status, orderStatus))
        {
            this.WriteEvent(status, orderStatus);
        }

        private void WriteEvent(object status, object orderStatus)
        {
            string[] ReplacementStrings = new string[]{BelnoRen.Server.ExceptionStrings.SafeFormat("{0}", status), BelnoRen.Server.ExceptionStrings.SafeFormat("{0}", orderStatus)};
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, global::System.Diagnostics.EventLogEntryType.Error, 3238133841, ReplacementStrings, this);
        }

        #endregion

        #region Deserialization Constructors

        internal InvalidOrderStatusException(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base (info, context) 
        {

        }

        #endregion

        #region Code Generated Constructors

        internal static global::System.Exception Create(int hResult, string message)
        {
            return new InvalidOrderStatusException((global::System.Exception)null, hResult, message);
        }

        /// <summary>
        /// Initializes a new instance of the InvalidOrderStatusException class.
        /// </summary>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        /// <param name="hResult">COM HResult number to use for this exception</param>
        /// <param name="message">Exception message</param>
        private InvalidOrderStatusException(global::System.Exception innerException, int hResult, string message)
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
        public static void Assert(bool condition, object status, object orderStatus)
        {
            if (false == condition)
                throw new InvalidOrderStatusException(status, orderStatus);
        }

    }
}
