namespace BelnoRen.Server {
    using BelnoRen;
    using BelnoRen.Server;
    using System;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Runtime.Serialization;
    using System.ComponentModel;

    /// <summary>
    /// This exception is thrown when an attempt is being made to bill the same customer twice in one call.
    /// </summary>
    [Serializable]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [DebuggerNonUserCode]
    [DebuggerStepThrough]
    public sealed partial class AttemptToBillCustomerTwiceException : BelnoRenException
    {
        #region Parameter Constructors

        /// <summary>
        /// Initializes a new instance of the AttemptToBillCustomerTwiceException class with the customer parameter.
        /// </summary>
        /// <param name="customer">Localizable parameter, n.Name.</param>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        public AttemptToBillCustomerTwiceException(object customer, global::System.Exception innerException = null)
            : this(innerException, -519962539, global::BelnoRen.Server.ExceptionStrings.SafeFormat(global::BelnoRen.Server.ExceptionStrings.AttemptToBillCustomerTwiceException, customer))
        {
            this.WriteEvent(customer);
        }

        private void WriteEvent(object customer)
        {
            string[] ReplacementStrings = new string[]{BelnoRen.Server.ExceptionStrings.SafeFormat("{0}", customer)};
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, global::System.Diagnostics.EventLogEntryType.Error, 3238133845, ReplacementStrings, this);
        }

        #endregion

        #region Deserialization Constructors

        internal AttemptToBillCustomerTwiceException(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base (info, context) 
        {

        }

        #endregion

        #region Code Generated Constructors

        internal static global::System.Exception Create(int hResult, string message)
        {
            return new AttemptToBillCustomerTwiceException((global::System.Exception)null, hResult, message);
        }

        /// <summary>
        /// Initializes a new instance of the AttemptToBillCustomerTwiceException class.
        /// </summary>
        /// <param name="innerException">Inner exception to store within this exception.</param>
        /// <param name="hResult">COM HResult number to use for this exception</param>
        /// <param name="message">Exception message</param>
        private AttemptToBillCustomerTwiceException(global::System.Exception innerException, int hResult, string message)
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
        public static void Assert(bool condition, object customer)
        {
            if (false == condition)
                throw new AttemptToBillCustomerTwiceException(customer);
        }

    }
}
