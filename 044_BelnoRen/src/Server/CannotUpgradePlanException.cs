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
    public sealed class CannotUpgradePlanException : BelnoRenException
    {
        internal CannotUpgradePlanException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(int hResult, string message)
        {
            return new CannotUpgradePlanException(null, hResult, message);
        }

        private CannotUpgradePlanException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            base.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        public CannotUpgradePlanException()
            : this(null, unchecked((int)0xE102003D), Server.ExceptionStrings.CannotUpgradePlanException)
	    {
            WriteEvent();
        }
        
        public CannotUpgradePlanException(Exception innerException)
            : this(innerException, unchecked((int)0xE102003D), Server.ExceptionStrings.CannotUpgradePlanException)
        {
            WriteEvent();
        }

	    private void WriteEvent()
	    {
	        string[] strs = new string[0];
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, (uint)0xC102003D, strs, this);
	    }

	    public static void Assert(bool condition)
	    {
            if (!condition) throw new CannotUpgradePlanException();
	    }
    }
}
#pragma warning restore 1591
