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
    public sealed class NoResultsException : BelnoRenException
    {
        internal NoResultsException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(int hResult, string message)
        {
            return new NoResultsException(null, hResult, message);
        }

        private NoResultsException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            base.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        public NoResultsException()
            : this(null, unchecked((int)0xE1020041), Server.ExceptionStrings.NoResultsException)
	    {
            WriteEvent();
        }
        
        public NoResultsException(Exception innerException)
            : this(innerException, unchecked((int)0xE1020041), Server.ExceptionStrings.NoResultsException)
        {
            WriteEvent();
        }

	    private void WriteEvent()
	    {
	        string[] strs = new string[0];
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, (uint)0xC1020041, strs, this);
	    }

	    public static void Assert(bool condition)
	    {
            if (!condition) throw new NoResultsException();
	    }
    }
}
#pragma warning restore 1591
