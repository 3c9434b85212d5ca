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
    public sealed partial class UnknownDocumentTypeException : BelnoRenException
    {
        internal UnknownDocumentTypeException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        internal static Exception Create(int hResult, string message)
        {
            return new UnknownDocumentTypeException(null, hResult, message);
        }

        private UnknownDocumentTypeException(Exception innerException, int hResult, string message)
            : base(message, innerException)
        {
            base.HResult = hResult;
            this.HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        
        public UnknownDocumentTypeException(object documentTypeId, Exception innerException = null)
            : this(innerException, unchecked((int)0xE1020048), Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.UnknownDocumentTypeException, documentTypeId))
	    {
            WriteEvent(documentTypeId);
        }

	    private void WriteEvent(object documentTypeId)
	    {
	        string[] strs = new string[]{Server.ExceptionStrings.SafeFormat("{0}", documentTypeId)};
            Server.WriteEvent(Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, EventLogEntryType.Error, (uint)0xC1020048, strs, this);
	    }

	    public static void Assert(bool condition, object documentTypeId)
	    {
            if (!condition) throw new UnknownDocumentTypeException(documentTypeId);
	    }
    }
}
#pragma warning restore 1591
