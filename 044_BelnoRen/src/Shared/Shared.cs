namespace BelnoRen.Shared {
    using System;
    using System.Text;
    using System.Reflection;
    using System.Security;
    using System.Globalization;
    using System.Diagnostics;
    using System.CodeDom.Compiler;
    
    [DebuggerNonUserCode()]
    [GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal class Shared {
        private static System.Resources.ResourceManager resourceMan;
        private static System.Globalization.CultureInfo resourceCulture;
        
        internal Shared() {
        }
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    System.Resources.ResourceManager temp = new System.Resources.ResourceManager("BelnoRen.Shared", typeof(Shared).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        public static bool TryCreateException(int hResult, string message, out Exception exception)
        {
            switch ((UInt32)hResult)
            {
                case 0xE1010001: exception = InvalidIdException.Create(hResult, message); return true;
                case 0xE1010002: exception = ConnectionNotAllowedException.Create(hResult, message); return true;
                case 0xE1010003: exception = InvalidEmailException.Create(hResult, message); return true;
                case 0xE1010004: exception = NullObjectException.Create(hResult, message); return true;
                case 0xE1010005: exception = PropNotFoundException.Create(hResult, message); return true;
                case 0xE1010006: exception = BeginFileNotCalledException.Create(hResult, message); return true;
                case 0xE1010007: exception = CorruptedSearchIndexException.Create(hResult, message); return true;
                case 0xE1010008: exception = FileIndexExceededException.Create(hResult, message); return true;
                case 0xE1010009: exception = IndexFilesNotFoundException.Create(hResult, message); return true;
                case 0xE101000A: exception = InvalidFileFormatException.Create(hResult, message); return true;
                case 0xE101000B: exception = MissmatchedBeginEndException.Create(hResult, message); return true;
                case 0xE101000C: exception = NoFileNameProvidedException.Create(hResult, message); return true;
                case 0xE101000D: exception = SearchIndexCorruptedException.Create(hResult, message); return true;
                case 0xE101000E: exception = UnknownPropertyException.Create(hResult, message); return true;
                case 0xE101000F: exception = ZipCompressionException.Create(hResult, message); return true;
                case 0xE1010010: exception = BackupFilesAreInUseException.Create(hResult, message); return true;
                case 0xE1010011: exception = BackupFilesNotFoundException.Create(hResult, message); return true;
                case 0xE1010012: exception = ControlInvokeException.Create(hResult, message); return true;
                case 0xE1010013: exception = CouldNotOpenZipException.Create(hResult, message); return true;
                case 0xE1010014: exception = CouldNotUnzipException.Create(hResult, message); return true;
                case 0xE1010015: exception = FileCorruptException.Create(hResult, message); return true;
                case 0xE1010016: exception = FileIsEmtpyException.Create(hResult, message); return true;
                case 0xE1010018: exception = InvalidPathException.Create(hResult, message); return true;
                case 0xE1010019: exception = InvalidResumableFileException.Create(hResult, message); return true;
                case 0xE101001A: exception = ManifestDoesNotExistForResumableFileException.Create(hResult, message); return true;
                case 0xE101001B: exception = RestoreFilesAreInUseException.Create(hResult, message); return true;
                case 0xE101001C: exception = ResumableFileMustExistException.Create(hResult, message); return true;
                case 0xE101001D: exception = ResumeFileIsCorruptedException.Create(hResult, message); return true;
                case 0xE101001E: exception = TaskAlreadyStartedException.Create(hResult, message); return true;
                case 0xE101001F: exception = TaskDisposedException.Create(hResult, message); return true;
                case 0xE1010020: exception = TaskDisposedWhileRunningException.Create(hResult, message); return true;
                case 0xE1010021: exception = TaskNotRunningException.Create(hResult, message); return true;
            }
            exception = null;
            return false;
        }
        [GeneratedCodeAttribute("CSharpTest.Net.Generators", "1.10.1124.358"), DebuggerNonUserCodeAttribute(), DebuggerStepThrough()]
        public class ExceptionStrings
        {
            internal static string SafeFormat(string message, params object[] args)
            {
                try { return string.Format(resourceCulture, message, args); }
                catch { return message ?? string.Empty; }
            }
            internal static string HelpLinkFormat(int hResult, string typeName)
            {
                return SafeFormat("http://support.vendor.example/HResult/{0:x8}", hResult, typeName);
            }
            public static string InvalidIdException_object_id_
            {
                get { return ResourceManager.GetString("InvalidIdException(object id)", Shared.resourceCulture); }
            }
            public static string InvalidIdException
            {
                get { return ResourceManager.GetString("InvalidIdException", Shared.resourceCulture); }
            }
            public static string ConnectionNotAllowedException
            {
                get { return ResourceManager.GetString("ConnectionNotAllowedException", Shared.resourceCulture); }
            }
            public static string InvalidEmailException
            {
                get { return ResourceManager.GetString("InvalidEmailException", Shared.resourceCulture); }
            }
            public static string NullObjectException
            {
                get { return ResourceManager.GetString("NullObjectException", Shared.resourceCulture); }
            }
            public static string PropNotFoundException
            {
                get { return ResourceManager.GetString("PropNotFoundException", Shared.resourceCulture); }
            }
            public static string BeginFileNotCalledException
            {
                get { return ResourceManager.GetString("BeginFileNotCalledException", Shared.resourceCulture); }
            }
            public static string CorruptedSearchIndexException
            {
                get { return ResourceManager.GetString("CorruptedSearchIndexException", Shared.resourceCulture); }
            }
            public static string FileIndexExceededException
            {
                get { return ResourceManager.GetString("FileIndexExceededException", Shared.resourceCulture); }
            }
            public static string IndexFilesNotFoundException
            {
                get { return ResourceManager.GetString("IndexFilesNotFoundException", Shared.resourceCulture); }
            }
            public static string InvalidFileFormatException
            {
                get { return ResourceManager.GetString("InvalidFileFormatException", Shared.resourceCulture); }
            }
            public static string MissmatchedBeginEndException
            {
                get { return ResourceManager.GetString("MissmatchedBeginEndException", Shared.resourceCulture); }
            }
            public static string NoFileNameProvidedException
            {
                get { return ResourceManager.GetString("NoFileNameProvidedException", Shared.resourceCulture); }
            }
            public static string SearchIndexCorruptedException
            {
                get { return ResourceManager.GetString("SearchIndexCorruptedException", Shared.resourceCulture); }
            }
            public static string UnknownPropertyException
            {
                get { return ResourceManager.GetString("UnknownPropertyException", Shared.resourceCulture); }
            }
            public static string ZipCompressionException
            {
                get { return ResourceManager.GetString("ZipCompressionException", Shared.resourceCulture); }
            }
            public static string BackupFilesAreInUseException
            {
                get { return ResourceManager.GetString("BackupFilesAreInUseException", Shared.resourceCulture); }
            }
            public static string BackupFilesNotFoundException
            {
                get { return ResourceManager.GetString("BackupFilesNotFoundException", Shared.resourceCulture); }
            }
            public static string ControlInvokeException
            {
                get { return ResourceManager.GetString("ControlInvokeException", Shared.resourceCulture); }
            }
            public static string CouldNotOpenZipException
            {
                get { return ResourceManager.GetString("CouldNotOpenZipException", Shared.resourceCulture); }
            }
            public static string CouldNotUnzipException
            {
                get { return ResourceManager.GetString("CouldNotUnzipException", Shared.resourceCulture); }
            }
            public static string FileCorruptException
            {
                get { return ResourceManager.GetString("FileCorruptException", Shared.resourceCulture); }
            }
            public static string FileIsEmtpyException
            {
                get { return ResourceManager.GetString("FileIsEmtpyException", Shared.resourceCulture); }
            }
            public static string InvalidPathException
            {
                get { return ResourceManager.GetString("InvalidPathException", Shared.resourceCulture); }
            }
            public static string InvalidResumableFileException
            {
                get { return ResourceManager.GetString("InvalidResumableFileException", Shared.resourceCulture); }
            }
            public static string ManifestDoesNotExistForResumableFileException
            {
                get { return ResourceManager.GetString("ManifestDoesNotExistForResumableFileException", Shared.resourceCulture); }
            }
            public static string RestoreFilesAreInUseException
            {
                get { return ResourceManager.GetString("RestoreFilesAreInUseException", Shared.resourceCulture); }
            }
            public static string ResumableFileMustExistException
            {
                get { return ResourceManager.GetString("ResumableFileMustExistException", Shared.resourceCulture); }
            }
            public static string ResumeFileIsCorruptedException
            {
                get { return ResourceManager.GetString("ResumeFileIsCorruptedException", Shared.resourceCulture); }
            }
            public static string TaskAlreadyStartedException
            {
                get { return ResourceManager.GetString("TaskAlreadyStartedException", Shared.resourceCulture); }
            }
            public static string TaskDisposedException
            {
                get { return ResourceManager.GetString("TaskDisposedException", Shared.resourceCulture); }
            }
            public static string TaskDisposedWhileRunningException
            {
                get { return ResourceManager.GetString("TaskDisposedWhileRunningException", Shared.resourceCulture); }
            }
            public static string TaskNotRunningException
            {
                get { return ResourceManager.GetString("TaskNotRunningException", Shared.resourceCulture); }
            }
        }

        internal static void WriteEvent(string eventLog, string eventSource, int category, EventLogEntryType eventType, long eventId, object[] arguments, Exception error)
        {
            try
            {
                BelnoRen.Messages.EventLogging.WriteEvent(eventLog, eventSource, category, eventType, eventId, arguments, error);
            }
            catch { /* Do not throw on event log write */ }
        }

        internal static readonly int EventFacilityId = 257;
        internal static readonly int EventCategoryId = 2;

        internal static readonly string EventLogName = "BelnoRen";

        internal static readonly string EventSourceName = "BelnoRen";
    }
}
