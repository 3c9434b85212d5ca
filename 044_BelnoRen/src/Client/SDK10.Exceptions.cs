namespace BelnoRen.Client {
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Globalization;
#if !SILVERLIGHT
    using System.Reflection;
#endif
    using System.Resources;
    using System.Runtime.Serialization;
    using System.Security.Permissions;
    using System.Text;

    [System.Serializable]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public sealed class ELTABEX_UnknownTransactionException : BelnoRenException {
        internal ELTABEX_UnknownTransactionException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        internal static System.Exception Create(int hResult, string message) {
            return new ELTABEX_UnknownTransactionException(null, hResult, message);
        }

        private ELTABEX_UnknownTransactionException(System.Exception innerException, int hResult, string message) 
            : base(message, innerException) {
            this.HResult = hResult;
            this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
        }
        public ELTABEX_UnknownTransactionException() : this(null, unchecked((int)0xe1040001u), SDK10.ExceptionStrings.ELTABEX_UnknownTransactionException) {
	        WriteEvent();
        }
        public ELTABEX_UnknownTransactionException(System.Exception innerException) : this(innerException, unchecked((int)0xe1040001u), SDK10.ExceptionStrings.ELTABEX_UnknownTransactionException) {
	        WriteEvent();
        }
	    private void WriteEvent() {
            String[] arguments = new String[] { };
		    SDK10.WriteEvent(
		        SDK10.EventLogName, SDK10.EventSourceName, SDK10.EventCategoryId, 
		        System.Diagnostics.EventLogEntryType.Error, 3238264833L, arguments, this);
	    }

        public static void Assert(bool condition) { if(!condition) throw new ELTABEX_UnknownTransactionException(); }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public sealed class ELTABEX_CompanyNotFoundException : BelnoRenException {
        internal ELTABEX_CompanyNotFoundException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        internal static System.Exception Create(int hResult, string message) {
            return new ELTABEX_CompanyNotFoundException(null, hResult, message);
        }

        private ELTABEX_CompanyNotFoundException(System.Exception innerException, int hResult, string message) 
            : base(message, innerException) {
            this.HResult = hResult;
            this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
        }
        public ELTABEX_CompanyNotFoundException() : this(null, unchecked((int)0xe1040002u), SDK10.ExceptionStrings.ELTABEX_CompanyNotFoundException) {
	        WriteEvent();
        }
        public ELTABEX_CompanyNotFoundException(System.Exception innerException) : this(innerException, unchecked((int)0xe1040002u), SDK10.ExceptionStrings.ELTABEX_CompanyNotFoundException) {
	        WriteEvent();
        }
	    private void WriteEvent() {
            String[] arguments = new String[] { };
		    SDK10.WriteEvent(
		        SDK10.EventLogName, SDK10.EventSourceName, SDK10.EventCategoryId, 
		        System.Diagnostics.EventLogEntryType.Error, 3238264834L, arguments, this);
	    }

        public static void Assert(bool condition) { if(!condition) throw new ELTABEX_CompanyNotFoundException(); }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public sealed class ELTABEX_BelnoRenServerCommunicationException : BelnoRenException {
        internal ELTABEX_BelnoRenServerCommunicationException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        internal static System.Exception Create(int hResult, string message) {
            return new ELTABEX_BelnoRenServerCommunicationException(null, hResult, message);
        }

        private ELTABEX_BelnoRenServerCommunicationException(System.Exception innerException, int hResult, string message) 
            : base(message, innerException) {
            this.HResult = hResult;
            this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
        }
        public ELTABEX_BelnoRenServerCommunicationException() : this(null, unchecked((int)0xe1040003u), SDK10.ExceptionStrings.ELTABEX_BelnoRenServerCommunicationException) {
	        WriteEvent();
        }
        public ELTABEX_BelnoRenServerCommunicationException(System.Exception innerException) : this(innerException, unchecked((int)0xe1040003u), SDK10.ExceptionStrings.ELTABEX_BelnoRenServerCommunicationException) {
	        WriteEvent();
        }
	    private void WriteEvent() {
            String[] arguments = new String[] { };
		    SDK10.WriteEvent(
		        SDK10.EventLogName, SDK10.EventSourceName, SDK10.EventCategoryId, 
		        System.Diagnostics.EventLogEntryType.Error, 3238264835L, arguments, this);
	    }

        public static void Assert(bool condition) { if(!condition) throw new ELTABEX_BelnoRenServerCommunicationException(); }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public sealed class ELTABEX_InvalidDataException : BelnoRenException {
        internal ELTABEX_InvalidDataException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        internal static System.Exception Create(int hResult, string message) {
            return new ELTABEX_InvalidDataException(null, hResult, message);
        }

        private ELTABEX_InvalidDataException(System.Exception innerException, int hResult, string message) 
            : base(message, innerException) {
            this.HResult = hResult;
            this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
        }
        public ELTABEX_InvalidDataException() : this(null, unchecked((int)0xe1040004u), SDK10.ExceptionStrings.ELTABEX_InvalidDataException) {
	        WriteEvent();
        }
        public ELTABEX_InvalidDataException(System.Exception innerException) : this(innerException, unchecked((int)0xe1040004u), SDK10.ExceptionStrings.ELTABEX_InvalidDataException) {
	        WriteEvent();
        }
	    private void WriteEvent() {
            String[] arguments = new String[] { };
		    SDK10.WriteEvent(
		        SDK10.EventLogName, SDK10.EventSourceName, SDK10.EventCategoryId, 
		        System.Diagnostics.EventLogEntryType.Error, 3238264836L, arguments, this);
	    }

        public static void Assert(bool condition) { if(!condition) throw new ELTABEX_InvalidDataException(); }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public sealed partial class ELTABEX_InvalidTargetQueueException : BelnoRenException {
        internal ELTABEX_InvalidTargetQueueException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        internal static System.Exception Create(int hResult, string message) {
            return new ELTABEX_InvalidTargetQueueException(null, hResult, message);
        }

        private ELTABEX_InvalidTargetQueueException(System.Exception innerException, int hResult, string message) 
            : base(message, innerException) {
            this.HResult = hResult;
            this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
        }
        public ELTABEX_InvalidTargetQueueException(Object _0, Object _1, System.Exception innerException = null) : this(innerException, unchecked((int)0xe1040005u), SDK10.ExceptionStrings.SafeFormat(SDK10.ExceptionStrings.ELTABEX_InvalidTargetQueueException, _0, _1)) {
            WriteEvent(_0, _1);
        }

        private void WriteEvent(Object _0, Object _1) {
            String[] arguments = new String[] { SDK10.ExceptionStrings.SafeFormat("{0}", _0), SDK10.ExceptionStrings.SafeFormat("{0}", _1) };
            SDK10.WriteEvent(
                SDK10.EventLogName, SDK10.EventSourceName, SDK10.EventCategoryId, 
                System.Diagnostics.EventLogEntryType.Error, 3238264837L, arguments, this);
        }

        public static void Assert(bool condition, Object _0, Object _1) { if(!condition) throw new ELTABEX_InvalidTargetQueueException(_0, _1); }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public sealed class ELTABEX_NetworkUnavailableException : BelnoRenException {
        internal ELTABEX_NetworkUnavailableException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        internal static System.Exception Create(int hResult, string message) {
            return new ELTABEX_NetworkUnavailableException(null, hResult, message);
        }

        private ELTABEX_NetworkUnavailableException(System.Exception innerException, int hResult, string message) 
            : base(message, innerException) {
            this.HResult = hResult;
            this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
        }
        public ELTABEX_NetworkUnavailableException() : this(null, unchecked((int)0xe1040006u), SDK10.ExceptionStrings.ELTABEX_NetworkUnavailableException) {
	        WriteEvent();
        }
        public ELTABEX_NetworkUnavailableException(System.Exception innerException) : this(innerException, unchecked((int)0xe1040006u), SDK10.ExceptionStrings.ELTABEX_NetworkUnavailableException) {
	        WriteEvent();
        }
	    private void WriteEvent() {
            String[] arguments = new String[] { };
		    SDK10.WriteEvent(
		        SDK10.EventLogName, SDK10.EventSourceName, SDK10.EventCategoryId, 
		        System.Diagnostics.EventLogEntryType.Error, 3238264838L, arguments, this);
	    }

        public static void Assert(bool condition) { if(!condition) throw new ELTABEX_NetworkUnavailableException(); }
    }

    [System.Serializable]
    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
    [System.Diagnostics.DebuggerStepThrough]
    public sealed partial class ELTABEX_UnexpectedEndOfStreamException : BelnoRenException {
        internal ELTABEX_UnexpectedEndOfStreamException(SerializationInfo info, StreamingContext context) : base(info, context) { }

        internal static System.Exception Create(int hResult, string message) {
            return new ELTABEX_UnexpectedEndOfStreamException(null, hResult, message);
        }

        private ELTABEX_UnexpectedEndOfStreamException(System.Exception innerException, int hResult, string message) 
            : base(message, innerException) {
            this.HResult = hResult;
            this.HelpLink = SDK10.ExceptionStrings.HelpLinkFormat(this.HResult, GetType().FullName);
        }
        public ELTABEX_UnexpectedEndOfStreamException(Object _0, Object _1, System.Exception innerException = null) : this(innerException, unchecked((int)0xe1040007u), SDK10.ExceptionStrings.SafeFormat(SDK10.ExceptionStrings.ELTABEX_UnexpectedEndOfStreamException, _0, _1)) {
            WriteEvent(_0, _1);
        }

        private void WriteEvent(Object _0, Object _1) {
            String[] arguments = new String[] { SDK10.ExceptionStrings.SafeFormat("{0}", _0), SDK10.ExceptionStrings.SafeFormat("{0}", _1) };
            SDK10.WriteEvent(
                SDK10.EventLogName, SDK10.EventSourceName, SDK10.EventCategoryId, 
                System.Diagnostics.EventLogEntryType.Error, 3238264839L, arguments, this);
        }

        public static void Assert(bool condition, Object _0, Object _1) { if(!condition) throw new ELTABEX_UnexpectedEndOfStreamException(_0, _1); }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class SDK10 {
        private static ResourceManager resourceMan;
        private static System.Globalization.CultureInfo resourceCulture;
        
        internal SDK10() { }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    ResourceManager temp = new ResourceManager("BelnoRen.SDK10", typeof(SDK10).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static CultureInfo Culture {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        public static bool TryCreateException(int hResult, string message, out System.Exception exception) {
            switch (unchecked((uint)hResult)) {
                case unchecked((uint)0xe1040001u):
                    exception = ELTABEX_UnknownTransactionException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040002u):
                    exception = ELTABEX_CompanyNotFoundException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040003u):
                    exception = ELTABEX_BelnoRenServerCommunicationException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040004u):
                    exception = ELTABEX_InvalidDataException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040005u):
                    exception = ELTABEX_InvalidTargetQueueException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040006u):
                    exception = ELTABEX_NetworkUnavailableException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040007u):
                    exception = ELTABEX_UnexpectedEndOfStreamException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040008u):
                    exception = ELTABEX_InvalidUserNameOrPasswordException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040009u):
                    exception = ELTABEX_CompanyAccessDeniedException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe104000au):
                    exception = ELTABEX_ErrorSavingDocumentInformationException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe104000cu):
                    exception = ELTABEX_MaintenanceWindowException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe104000du):
                    exception = ELTABEX_InvalidDocumentAttributesException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe104000eu):
                    exception = ELTABEX_ErrorUploadingDocumentException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe104000fu):
                    exception = ELTABEX_BlankTransactionIdException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040010u):
                    exception = ELTABEX_BlankTransactionTypeException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040011u):
                    exception = ELTABEX_CompanyNotRegisterException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040012u):
                    exception = ELTABEX_ErrorLoadingServicesException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040013u):
                    exception = ELTABEX_FileNotFoundException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040014u):
                    exception = ELTABEX_FolderAssociationNotFoundException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040015u):
                    exception = ELTABEX_TransactionDetailsNotProvidedException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040016u):
                    exception = ELTABEX_TrasactionDetailsNotFoundException.Create(hResult, message);
                    return true;
                case unchecked((uint)0xe1040017u):
                    exception = ELTABEX_InvalidUriException.Create(hResult, message);
                    return true;
            }
            exception = null;
            return false;
        }

        internal static void WriteEvent(string eventLog, string eventSource, int category, System.Diagnostics.EventLogEntryType eventType, long eventId, object[] arguments, System.Exception error) {
            try {
                BelnoRen.Messages.EventLogging.WriteEvent(eventLog, eventSource, category, eventType, eventId, arguments, error);
            } catch {
            }
        }

        internal static readonly Int32 EventFacilityId = 260;
        internal static readonly Int32 EventCategoryId = 4;
        internal static readonly string EventLogName = "BelnoRen";
        internal static readonly string EventSourceName = "BelnoRen";

        [System.Diagnostics.DebuggerNonUserCode]
        [System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
        [System.Diagnostics.DebuggerStepThrough]
        public static class ExceptionStrings {
            internal static string SafeFormat(string message, params object[] args) {
                try {
                    return string.Format(resourceCulture, message, args);
                } catch {
                    return message ?? string.Empty;
                }
            }

            internal static string HelpLinkFormat(int hResult, string typeName) {
                return SafeFormat(@"http://help.example/HResult/{0:x8}", hResult, typeName);
            }

            public static string ELTABEX_UnknownTransactionException {
                get {
                    return ResourceManager.GetString("ELTABEX_UnknownTransactionException", resourceCulture);
                }
            }
            public static string ELTABEX_CompanyNotFoundException {
                get {
                    return ResourceManager.GetString("ELTABEX_CompanyNotFoundException", resourceCulture);
                }
            }
            public static string ELTABEX_BelnoRenServerCommunicationException {
                get {
                    return ResourceManager.GetString("ELTABEX_BelnoRenServerCommunicationException", resourceCulture);
                }
            }
            public static string ELTABEX_InvalidDataException {
                get {
                    return ResourceManager.GetString("ELTABEX_InvalidDataException", resourceCulture);
                }
            }
            public static string ELTABEX_InvalidTargetQueueException {
                get {
                    return ResourceManager.GetString("ELTABEX_InvalidTargetQueueException", resourceCulture);
                }
            }
            public static string ELTABEX_NetworkUnavailableException {
                get {
                    return ResourceManager.GetString("ELTABEX_NetworkUnavailableException", resourceCulture);
                }
            }
            public static string ELTABEX_UnexpectedEndOfStreamException {
                get {
                    return ResourceManager.GetString("ELTABEX_UnexpectedEndOfStreamException", resourceCulture);
                }
            }
            public static string ELTABEX_InvalidUserNameOrPasswordException {
                get {
                    return ResourceManager.GetString("ELTABEX_InvalidUserNameOrPasswordException", resourceCulture);
                }
            }
            public static string ELTABEX_CompanyAccessDeniedException {
                get {
                    return ResourceManager.GetString("ELTABEX_CompanyAccessDeniedException", resourceCulture);
                }
            }
            public static string ELTABEX_ErrorSavingDocumentInformationException {
                get {
                    return ResourceManager.GetString("ELTABEX_ErrorSavingDocumentInformationException", resourceCulture);
                }
            }
            public static string ELTABEX_ErrorSavingDocumentInformationException_string_message_ {
                get {
                    return ResourceManager.GetString("ELTABEX_ErrorSavingDocumentInformationException(string message)", resourceCulture);
                }
            }
            public static string ELTABEX_MaintenanceWindowException {
                get {
                    return ResourceManager.GetString("ELTABEX_MaintenanceWindowException", resourceCulture);
                }
            }
            public static string ELTABEX_InvalidDocumentAttributesException {
                get {
                    return ResourceManager.GetString("ELTABEX_InvalidDocumentAttributesException", resourceCulture);
                }
            }
            public static string ELTABEX_ErrorUploadingDocumentException {
                get {
                    return ResourceManager.GetString("ELTABEX_ErrorUploadingDocumentException", resourceCulture);
                }
            }
            public static string ELTABEX_BlankTransactionIdException {
                get {
                    return ResourceManager.GetString("ELTABEX_BlankTransactionIdException", resourceCulture);
                }
            }
            public static string ELTABEX_BlankTransactionTypeException {
                get {
                    return ResourceManager.GetString("ELTABEX_BlankTransactionTypeException", resourceCulture);
                }
            }
            public static string ELTABEX_CompanyNotRegisterException {
                get {
                    return ResourceManager.GetString("ELTABEX_CompanyNotRegisterException", resourceCulture);
                }
            }
            public static string ELTABEX_ErrorLoadingServicesException {
                get {
                    return ResourceManager.GetString("ELTABEX_ErrorLoadingServicesException", resourceCulture);
                }
            }
            public static string ELTABEX_FileNotFoundException {
                get {
                    return ResourceManager.GetString("ELTABEX_FileNotFoundException", resourceCulture);
                }
            }
            public static string ELTABEX_FolderAssociationNotFoundException {
                get {
                    return ResourceManager.GetString("ELTABEX_FolderAssociationNotFoundException", resourceCulture);
                }
            }
            public static string ELTABEX_TransactionDetailsNotProvidedException {
                get {
                    return ResourceManager.GetString("ELTABEX_TransactionDetailsNotProvidedException", resourceCulture);
                }
            }
            public static string ELTABEX_TrasactionDetailsNotFoundException {
                get {
                    return ResourceManager.GetString("ELTABEX_TrasactionDetailsNotFoundException", resourceCulture);
                }
            }
            public static string ELTABEX_InvalidUriException {
                get {
                    return ResourceManager.GetString("ELTABEX_InvalidUriException", resourceCulture);
                }
            }
        }
    }
}
