namespace BelnoRen
{
    using System;

    ///<summary>Strongly typed resource lookups and the factory for exceptions created from an HResult</summary>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class General {
        
        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal General() {
        }
        
        ///<summary>Returns the cached ResourceManager instance used by this class.</summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BelnoRen.General", typeof(General).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        ///<summary>Overrides the current thread's CurrentUICulture property for all resource lookups using this strongly typed resource class.</summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        ///<summary>Looks up the PublicKey resource string.</summary>
        internal static string PublicKey {
            get {
                return ResourceManager.GetString("PublicKey", resourceCulture);
            }
        }
        
        internal static readonly int EventFacilityId = 256;
        internal static readonly int EventCategoryId = 1;
        internal static readonly string EventLogName = @"BelnoRen";
        internal static readonly string EventSourceName = @"BelnoRen";
        public static bool TryCreateException(int hResult, string message, out Exception exception)
        {
            switch (unchecked((uint)hResult)) {
                case unchecked((uint)-1593835519): // 0xa100_0001 (AccessDenied)
                    exception = AccessDenied.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093694): // 0xe100_0002 (DocumentNotAvailableException)
                    exception = DocumentNotAvailableException.Create(hResult, message);
                    return true;
                case unchecked((uint)-1593835517): // 0xa100_0003 (FileAlreadyExistsException)
                    exception = FileAlreadyExistsException.Create(hResult, message);
                    return true;
                case unchecked((uint)-1593835516): // 0xa100_0004 (FolderAlreadyExistsException)
                    exception = FolderAlreadyExistsException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093691): // 0xe100_0005 (InstanceIsNullException)
                    exception = InstanceIsNullException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093690): // 0xe100_0006 (InvalidDataType)
                    exception = InvalidDataType.Create(hResult, message);
                    return true;
                case unchecked((uint)-1593835513): // 0xa100_0007 (InvalidUsernameOrPassword)
                    exception = InvalidUsernameOrPassword.Create(hResult, message);
                    return true;
                case unchecked((uint)-1593835512): // 0xa100_0008 (LockViolationException)
                    exception = LockViolationException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093687): // 0xe100_0009 (MaintenanceException)
                    exception = MaintenanceException.Create(hResult, message);
                    return true;
                case unchecked((uint)-1593835510): // 0xa100_000a (ObjectAlreadyExists)
                    exception = ObjectAlreadyExists.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093685): // 0xe100_000b (ObjectLockedException)
                    exception = ObjectLockedException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093684): // 0xe100_000c (ObjectNotFound)
                    exception = ObjectNotFound.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093683): // 0xe100_000d (ServiceAlreadyExistsException)
                    exception = ServiceAlreadyExistsException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093682): // 0xe100_000e (ServiceDoesNotExistException)
                    exception = ServiceDoesNotExistException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093681): // 0xe100_000f (VaultAlreadyExistsException)
                    exception = VaultAlreadyExistsException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093680): // 0xe100_0010 (WriteVersionConflictedException)
                    exception = WriteVersionConflictedException.Create(hResult, message);
                    return true;
                case unchecked((uint)3774939135): // 0xe100_ffff (UnknownException)
                    exception = UnknownException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093678): // 0xe100_0012 (InvalidBase32StringException)
                    exception = InvalidBase32StringException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093677): // 0xe100_0013 (InvalidVersionException)
                    exception = InvalidVersionException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093676): // 0xe100_0014 (QueueShutdownException)
                    exception = QueueShutdownException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093675): // 0xe100_0015 (UnknownArgumentException)
                    exception = UnknownArgumentException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093674): // 0xe100_0016 (ValueDoesNotExistException)
                    exception = ValueDoesNotExistException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093673): // 0xe100_0017 (ValueNotEqualException)
                    exception = ValueNotEqualException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093672): // 0xe100_0018 (ValueNotSpecifiedException)
                    exception = ValueNotSpecifiedException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093671): // 0xe100_0019 (LoadException)
                    exception = LoadException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093660): // 0xe100_0024 (SdkInitializationFailedException)
                    exception = SdkInitializationFailedException.Create(hResult, message);
                    return true;
                case unchecked((uint)-520093659): // 0xe100_0025 (InvalidSdkClientIdException)
                    exception = InvalidSdkClientIdException.Create(hResult, message);
                    return true;
                default:
                    exception = null;
                    return false;
            }
        }
        
        ///<summary>Writes an event to the windows event log.  Never throws exceptions</summary>
        internal static void WriteEvent(string eventLog, string eventSource, int category, System.Diagnostics.EventLogEntryType eventType, long eventId, object[] arguments, Exception error)
        {
            try {
                Messages.EventLogging.WriteEvent(eventLog, eventSource, category, eventType, eventId, arguments, error);
            } catch { /* Never fail while logging */ }
        }

        ///<summary>Error message resource strings</summary>
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358")]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Diagnostics.DebuggerStepThroughAttribute()]
        [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1724")]
        public static class ExceptionStrings {
            ///<summary>Used by the auto-generated code, applies the format and returns the unformatted message if formatting fails.</summary>
            internal static string SafeFormat(string message, params object[] args)
            {
                try { return String.Format(global::BelnoRen.General.resourceCulture, message, args); }
                catch { return message ?? string.Empty; }
            }
            
            internal static string HelpLinkFormat(int hResult, String typeName)
            {
                return SafeFormat("http://my.belnoren.example/HResult/{0:x8}", hResult, typeName);
            }
            
            ///<summary>Access was denied; the client lacks the necessary authority to perform the requested action</summary>
            public static string AccessDenied {
                get {
                    return ResourceManager.GetString("AccessDenied", resourceCulture);
                }
            }
            
            ///<summary>Access was denied to '{message}'; the client lacks the necessary authority to perform the requested action</summary>
            public static string AccessDenied_string_message_ {
                get {
                    return ResourceManager.GetString("AccessDenied(string message)", resourceCulture);
                }
            }
            
            ///<summary>The requested document could not be found or is not available:&#xD;&#xA;This usually signifies that the requested document is too old to be stored in the version log, or&#xD;&#xA;would otherwise require too much time to be restored.</summary>
            public static string DocumentNotAvailableException {
                get {
                    return ResourceManager.GetString("DocumentNotAvailableException", resourceCulture);
                }
            }
            
            ///<summary>The remote item already exists and the requested action could not be completed</summary>
            public static string FileAlreadyExistsException {
                get {
                    return ResourceManager.GetString("FileAlreadyExistsException", resourceCulture);
                }
            }
            
            ///<summary>An item named '{name}' already exists in the destination folder and the requested action could not be completed</summary>
            public static string FileAlreadyExistsException_string_name_ {
                get {
                    return ResourceManager.GetString("FileAlreadyExistsException(string name)", resourceCulture);
                }
            }
            
            ///<summary>The remote folder already exists and the requested action could not be completed</summary>
            public static string FolderAlreadyExistsException {
                get {
                    return ResourceManager.GetString("FolderAlreadyExistsException", resourceCulture);
                }
            }
            
            ///<summary>Could not complete the requested operation; {0} is null</summary>
            public static string InstanceIsNullException {
                get {
                    return ResourceManager.GetString("InstanceIsNullException", resourceCulture);
                }
            }
            
            ///<summary>Could not complete the requested operation; {0} is invalid</summary>
            public static string InvalidDataType {
                get {
                    return ResourceManager.GetString("InvalidDataType", resourceCulture);
                }
            }
            
            ///<summary>The specified username or password is incorrect</summary>
            public static string InvalidUsernameOrPassword {
                get {
                    return ResourceManager.GetString("InvalidUsernameOrPassword", resourceCulture);
                }
            }
            
            ///<summary>A write lock is already held and the requested operation could not be completed</summary>
            public static string LockViolationException {
                get {
                    return ResourceManager.GetString("LockViolationException", resourceCulture);
                }
            }
            
            ///<summary>Could not complete the requested operation; the server is currently in maintenance mode</summary>
            public static string MaintenanceException {
                get {
                    return ResourceManager.GetString("MaintenanceException", resourceCulture);
                }
            }
            
            ///<summary>The remote object already exists and the requested action could not be completed</summary>
            public static string ObjectAlreadyExists {
                get {
                    return ResourceManager.GetString("ObjectAlreadyExists", resourceCulture);
                }
            }
            
            ///<summary>An open object lock is still held and the requested operation could not be completed</summary>
            public static string ObjectLockedException {
                get {
                    return ResourceManager.GetString("ObjectLockedException", resourceCulture);
                }
            }
            
            ///<summary>The specified item could not be found</summary>
            public static string ObjectNotFound {
                get {
                    return ResourceManager.GetString("ObjectNotFound", resourceCulture);
                }
            }
            
            ///<summary>The requested operation could not be completed; a service with this name already exists</summary>
            public static string ServiceAlreadyExistsException {
                get {
                    return ResourceManager.GetString("ServiceAlreadyExistsException", resourceCulture);
                }
            }
            
            ///<summary>The requested operation could not be completed; a service with this name does not exist</summary>
            public static string ServiceDoesNotExistException {
                get {
                    return ResourceManager.GetString("ServiceDoesNotExistException", resourceCulture);
                }
            }
            
            ///<summary>The requested vault already exists and the requested action could not be completed</summary>
            public static string VaultAlreadyExistsException {
                get {
                    return ResourceManager.GetString("VaultAlreadyExistsException", resourceCulture);
                }
            }
            
            ///<summary>The document on the server has been changed since the current write context began and the requested operation could not be completed</summary>
            public static string WriteVersionConflictedException {
                get {
                    return ResourceManager.GetString("WriteVersionConflictedException", resourceCulture);
                }
            }
            
            ///<summary>{0} has changed since this write context began ({1:N0} != {2:N0}) and the requested operation could not be completed</summary>
            public static string WriteVersionConflictedException_object_ObjectIdentity__uint_CurrentVersion__uint_ExistingVersion_ {
                get {
                    return ResourceManager.GetString("WriteVersionConflictedException(object ObjectIdentity, uint CurrentVersion, uint Ex" +
                            "istingVersion)", resourceCulture);
                }
            }

            ///<summary>An unknown exception has occurred</summary>
            public static string UnknownException {
                get {
                    return ResourceManager.GetString("UnknownException", resourceCulture);
                }
            }
            
            ///<summary>Invalid base 32 string provided</summary>
            public static string InvalidBase32StringException {
                get {
                    return ResourceManager.GetString("InvalidBase32StringException", resourceCulture);
                }
            }
            
            ///<summary>Invalid Version parameter provided</summary>
            public static string InvalidVersionException {
                get {
                    return ResourceManager.GetString("InvalidVersionException", resourceCulture);
                }
            }
            
            ///<summary>The queue is shutting down and is not accepting new jobs</summary>
            public static string QueueShutdownException {
                get {
                    return ResourceManager.GetString("QueueShutdownException", resourceCulture);
                }
            }
            
            ///<summary>Unknown argument to desired method</summary>
            public static string UnknownArgumentException {
                get {
                    return ResourceManager.GetString("UnknownArgumentException", resourceCulture);
                }
            }
            
            ///<summary>Value does not exist</summary>
            public static string ValueDoesNotExistException {
                get {
                    return ResourceManager.GetString("ValueDoesNotExistException", resourceCulture);
                }
            }
            
            ///<summary>Values are not equal</summary>
            public static string ValueNotEqualException {
                get {
                    return ResourceManager.GetString("ValueNotEqualException", resourceCulture);
                }
            }
            
            ///<summary>A required value was not specified</summary>
            public static string ValueNotSpecifiedException {
                get {
                    return ResourceManager.GetString("ValueNotSpecifiedException", resourceCulture);
                }
            }
            
            ///<summary>Failed to load an assembly, see the inner exception for more details</summary>
            public static string LoadException {
                get {
                    return ResourceManager.GetString("LoadException", resourceCulture);
                }
            }
            
            ///<summary>The SDK has failed to start successfully</summary>
            public static string SdkInitializationFailedException {
                get {
                    return ResourceManager.GetString("SdkInitializationFailedException", resourceCulture);
                }
            }
            
            ///<summary>An invalid Client ID was provided</summary>
            public static string InvalidSdkClientIdException {
                get {
                    return ResourceManager.GetString("InvalidSdkClientIdException", resourceCulture);
                }
            }
        }
    }
}
