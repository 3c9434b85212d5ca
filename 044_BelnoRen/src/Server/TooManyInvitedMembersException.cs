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
    public sealed class TooManyInvitedMembersException : BelnoRenException
    {
        internal TooManyInvitedMembersException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(int hResult, string message)
        {
            return new TooManyInvitedMembersException(null, hResult, message);
        }

        private TooManyInvitedMembersException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            base.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        public TooManyInvitedMembersException()
            : this(null, unchecked((int)0xE1020046), Server.ExceptionStrings.TooManyInvitedMembersException)
	    {
            WriteEvent();
        }
        
        public TooManyInvitedMembersException(Exception innerException)
            : this(innerException, unchecked((int)0xE1020046), Server.ExceptionStrings.TooManyInvitedMembersException)
        {
            WriteEvent();
        }

	    private void WriteEvent()
	    {
	        string[] strs = new string[0];
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, (uint)0xC1020046, strs, this);
	    }

	    public static void Assert(bool condition)
	    {
            if (!condition) throw new TooManyInvitedMembersException();
	    }
    }
}
#pragma warning restore 1591
