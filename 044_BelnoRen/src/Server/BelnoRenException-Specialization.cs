using System;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security;
using System.Runtime.Serialization;

namespace BelnoRen.Server
{
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed class WorkflowExecutionFailedException : BelnoRenException
    {
        internal WorkflowExecutionFailedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        WorkflowExecutionFailedException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new WorkflowExecutionFailedException(null, hResult, message);
        }
        public WorkflowExecutionFailedException() : this(null, -519962498, Server.ExceptionStrings.WorkflowExecutionFailedException) { WriteEvent(); }
        public WorkflowExecutionFailedException(Exception innerException) : this(innerException, -519962498, Server.ExceptionStrings.WorkflowExecutionFailedException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Server.WriteEvent( Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC102007E, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new WorkflowExecutionFailedException(); }
    }

    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed partial class WorkflowNotAvailableException : BelnoRenException
    {
        internal WorkflowNotAvailableException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        WorkflowNotAvailableException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new WorkflowNotAvailableException(null, hResult, message);
        }
        public WorkflowNotAvailableException() : this(null, -519962497, Server.ExceptionStrings.WorkflowNotAvailableException) { WriteEvent(); }
        public WorkflowNotAvailableException(Exception innerException) : this(innerException, -519962497, Server.ExceptionStrings.WorkflowNotAvailableException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Server.WriteEvent( Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC102007F, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new WorkflowNotAvailableException(); }
    }
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed class HealthCheckFailedException : BelnoRenException
    {
        internal HealthCheckFailedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        HealthCheckFailedException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new HealthCheckFailedException(null, hResult, message);
        }
        public HealthCheckFailedException() : this(null, -519962494, Server.ExceptionStrings.HealthCheckFailedException) { WriteEvent(); }
        public HealthCheckFailedException(Exception innerException) : this(innerException, -519962494, Server.ExceptionStrings.HealthCheckFailedException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Server.WriteEvent( Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1020082, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new HealthCheckFailedException(); }
    }

    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    public sealed class ProvisionModelHasErrorsException : BelnoRenException
    {
        internal ProvisionModelHasErrorsException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        ProvisionModelHasErrorsException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new ProvisionModelHasErrorsException(null, hResult, message);
        }
        public ProvisionModelHasErrorsException() : this(null, -519962492, Server.ExceptionStrings.ProvisionModelHasErrorsException) { WriteEvent(); }
        public ProvisionModelHasErrorsException(Exception innerException) : this(innerException, -519962492, Server.ExceptionStrings.ProvisionModelHasErrorsException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Server.WriteEvent( Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1020084, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new ProvisionModelHasErrorsException(); }
    }

    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed class CannotUpgradeAppContextException : BelnoRenException
    {
        internal CannotUpgradeAppContextException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        CannotUpgradeAppContextException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new CannotUpgradeAppContextException(null, hResult, message);
        }
        public CannotUpgradeAppContextException() : this(null, -519962491, Server.ExceptionStrings.CannotUpgradeAppContextException) { WriteEvent(); }
        public CannotUpgradeAppContextException(Exception innerException) : this(innerException, -519962491, Server.ExceptionStrings.CannotUpgradeAppContextException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Server.WriteEvent( Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1020085, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new CannotUpgradeAppContextException(); }
    }

    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    public sealed partial class NotAccountBaseGroupException : BelnoRenException
    {
        internal NotAccountBaseGroupException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        NotAccountBaseGroupException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new NotAccountBaseGroupException(null, hResult, message);
        }
        public NotAccountBaseGroupException(object _0,Exception innerException = null) : this(innerException, -519962490, Server.ExceptionStrings.SafeFormat(Server.ExceptionStrings.NotAccountBaseGroupException, _0)) { WriteEvent(_0); }
        private void WriteEvent(object _0) { string[] arguments = new string[] { Server.ExceptionStrings.SafeFormat("{0}",_0)}; Server.WriteEvent( Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1020086, arguments, this); }
        public static void Assert(bool condition,object _0){ if ( !condition ) throw new NotAccountBaseGroupException(_0); }
    }
    [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [Serializable]
    [DebuggerStepThrough]
    [DebuggerNonUserCode]
    public sealed class CannotRemovePrimaryContactFromAdministratorsException : BelnoRenException
    {
        internal CannotRemovePrimaryContactFromAdministratorsException(SerializationInfo info, StreamingContext context) : base(info, context) { }
        
        CannotRemovePrimaryContactFromAdministratorsException(Exception innerException, int hResult, string message) : base(message, innerException)
        {
            HResult = hResult;
            HelpLink = Server.ExceptionStrings.HelpLinkFormat(HResult, this.GetType().FullName);
        }
        internal static Exception Create(int hResult, string message)
        {
            return new CannotRemovePrimaryContactFromAdministratorsException(null, hResult, message);
        }
        public CannotRemovePrimaryContactFromAdministratorsException() : this(null, -519962489, Server.ExceptionStrings.CannotRemovePrimaryContactFromAdministratorsException) { WriteEvent(); }
        public CannotRemovePrimaryContactFromAdministratorsException(Exception innerException) : this(innerException, -519962489, Server.ExceptionStrings.CannotRemovePrimaryContactFromAdministratorsException) { WriteEvent(); }
        private void WriteEvent() { string[] arguments = new string[0]; Server.WriteEvent( Server.EventLogName, Server.EventSourceName, Server.EventCategoryId, System.Diagnostics.EventLogEntryType.Error, 0xC1020087, arguments, this); }
        public static void Assert(bool condition){ if ( !condition ) throw new CannotRemovePrimaryContactFromAdministratorsException(); }
    }
}
