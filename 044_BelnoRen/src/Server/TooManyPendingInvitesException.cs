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
    public sealed class TooManyPendingInvitesException : BelnoRenException
    {
        internal TooManyPendingInvitesException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(int hResult, string message)
        {
            return new TooManyPendingInvitesException(null, hResult, message);
        }

        private TooManyPendingInvitesException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            base.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        public TooManyPendingInvitesException()
            : this(null, unchecked((int)0xE1020047), Server.ExceptionStrings.TooManyPendingInvitesException)
	    {
            WriteEvent();
        }
        
        public TooManyPendingInvitesException(Exception innerException)
            : this(innerException, unchecked((int)0xE1020047), Server.ExceptionStrings.TooManyPendingInvitesException)
        {
            WriteEvent();
        }

	    private void WriteEvent()
	    {
	        string[] strs = new string[0];
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, (uint)0xC1020047, strs, this);
	    }

	    public static void Assert(bool condition)
	    {
            if (!condition) throw new TooManyPendingInvitesException();
	    }
    }
}
#pragma warning restore 1591
