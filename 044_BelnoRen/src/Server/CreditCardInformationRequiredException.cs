#pragma warning disable 1591
using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.Serialization;
namespace BelnoRen.Server
{
    [GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358"), Serializable()]
    [DebuggerStepThrough, DebuggerNonUserCode]
    public sealed class CreditCardInformationRequiredException : BelnoRenException
    {
        internal CreditCardInformationRequiredException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(int hResult, string message)
        {
            return new CreditCardInformationRequiredException(null, hResult, message);
        }

        private CreditCardInformationRequiredException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            base.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        public CreditCardInformationRequiredException()
            : this(null, unchecked((int)0xE102003E), Server.ExceptionStrings.CreditCardInformationRequiredException)
	    {
            WriteEvent();
        }
        
        public CreditCardInformationRequiredException(Exception innerException)
            : this(innerException, unchecked((int)0xE102003E), Server.ExceptionStrings.CreditCardInformationRequiredException)
        {
            WriteEvent();
        }

	    private void WriteEvent()
	    {
	        string[] strs = new string[0];
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, (uint)0xC102003E, strs, this);
	    }

	    public static void Assert(bool condition)
	    {
            if (!condition) throw new CreditCardInformationRequiredException();
	    }
    }
}
#pragma warning restore 1591
