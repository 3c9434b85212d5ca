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
    public sealed partial class UploadWillExceedLimitException : BelnoRenException
    {
        internal UploadWillExceedLimitException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(int hResult, string message)
        {
            return new UploadWillExceedLimitException(null, hResult, message);
        }

        private UploadWillExceedLimitException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            base.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        public UploadWillExceedLimitException(object documentCount, object allowedCount, object currentCount, Exception innerException = null)
            : this(innerException, unchecked((int)0xE1020049), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.UploadWillExceedLimitException, documentCount, allowedCount, currentCount))
	    {
            WriteEvent(documentCount, allowedCount, currentCount);
        }

	    private void WriteEvent(object documentCount, object allowedCount, object currentCount)
	    {
	        string[] strs = new string[]{Server.ExceptionStrings.SafeFormat("{0}", documentCount), Server.ExceptionStrings.SafeFormat("{0}", allowedCount), Server.ExceptionStrings.SafeFormat("{0}", currentCount)};
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, (uint)0xC1020049, strs, this);
	    }

	    public static void Assert(bool condition, object documentCount, object allowedCount, object currentCount)
	    {
            if (!condition) throw new UploadWillExceedLimitException(documentCount,allowedCount,currentCount);
	    }
    }
}
#pragma warning restore 1591
