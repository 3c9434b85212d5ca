using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security;
using System.Runtime.Serialization;

namespace BelnoRen.Shared
{
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed partial class InvalidIdException : BelnoRenException
    {
        internal InvalidIdException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        InvalidIdException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Shared.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new InvalidIdException(null, hResult, message);
        }
        public InvalidIdException(object id,Exception innerException = null) : this(innerException, -520028159, Shared.ExceptionStrings.SafeFormat(Shared.ExceptionStrings.InvalidIdException_object_id_, id)) { WriteEvent(id); }
        private void WriteEvent(object id) { string[] arguments = new string[] { Shared.ExceptionStrings.SafeFormat("{0}",id)}; Shared.WriteEvent( Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1010017, arguments, this); }
        public static void Assert(bool condition,object id){ if ( !condition ) throw new InvalidIdException(id); }
        public InvalidIdException() : this(null, -520028159, Shared.ExceptionStrings.InvalidIdException) { WriteEvent(); }
        public InvalidIdException(Exception innerException) : this(innerException, -520028159, Shared.ExceptionStrings.InvalidIdException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Shared.WriteEvent( Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1010001, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new InvalidIdException(); }
    }

    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed class ConnectionNotAllowedException : BelnoRenException
    {
        internal ConnectionNotAllowedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        ConnectionNotAllowedException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Shared.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new ConnectionNotAllowedException(null, hResult, message);
        }
        public ConnectionNotAllowedException() : this(null, -520028158, Shared.ExceptionStrings.ConnectionNotAllowedException) { WriteEvent(); }
        public ConnectionNotAllowedException(Exception innerException) : this(innerException, -520028158, Shared.ExceptionStrings.ConnectionNotAllowedException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Shared.WriteEvent( Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1010002, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new ConnectionNotAllowedException(); }
    }
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed class InvalidEmailException : BelnoRenException
    {
        internal InvalidEmailException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        InvalidEmailException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Shared.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new InvalidEmailException(null, hResult, message);
        }
        public InvalidEmailException() : this(null, -520028157, Shared.ExceptionStrings.InvalidEmailException) { WriteEvent(); }
        public InvalidEmailException(Exception innerException) : this(innerException, -520028157, Shared.ExceptionStrings.InvalidEmailException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Shared.WriteEvent( Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1010003, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new InvalidEmailException(); }
    }
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed class NullObjectException : BelnoRenException
    {
        internal NullObjectException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        NullObjectException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Shared.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new NullObjectException(null, hResult, message);
        }
        public NullObjectException() : this(null, -520028156, Shared.ExceptionStrings.NullObjectException) { WriteEvent(); }
        public NullObjectException(Exception innerException) : this(innerException, -520028156, Shared.ExceptionStrings.NullObjectException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Shared.WriteEvent( Shared.EventLogName, Shared.EventSourceName, Shared.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1010004, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new NullObjectException(); }
    }
}
