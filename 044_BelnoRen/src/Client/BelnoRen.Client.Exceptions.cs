using System;
using System.Diagnostics;
using System.Globalization;

namespace BelnoRen.Client
{
	[System.CodeDom.Compiler.GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
	[DebuggerNonUserCode]
	internal class Client
	{
		private static System.Resources.ResourceManager resourceMan;
		private static CultureInfo resourceCulture;

		internal Client()
		{
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static System.Resources.ResourceManager ResourceManager
		{
			get
			{
				if (ReferenceEquals(resourceMan, null))
					resourceMan = new System.Resources.ResourceManager("BelnoRen.Client", typeof(Client).Assembly);
				return resourceMan;
			}
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Advanced)]
		internal static CultureInfo Culture
		{
			get { return resourceCulture; }
			set { resourceCulture = value; }
		}

		internal static readonly int EventFacilityId = 0x103;
		internal static readonly int EventCategoryId = 0x4;
		internal static readonly string EventLogName = @"BelnoRen";
		internal static readonly string EventSourceName = @"BelnoRen";

		/// <summary>
		/// Static method to map an integer HRESULT value to a .NET exception type
		/// </summary>
		public static bool TryCreateException(int hResult, string message, out Exception exception)
		{
			switch ((uint)hResult)
			{
				case 0xe0040001:
					exception = MoveDocumentFailedException.Create(hResult, message);
					return true;
				case 0xe0040002:
					exception = CouldNotDeleteCorruptedUpdateFileException.Create(hResult, message);
					return true;
				case 0xe0040003:
					exception = UpdatePackageDownloadFailedException.Create(hResult, message);
					return true;
				case 0xe0040004:
					exception = UpdatePackagesIsCorruptedException.Create(hResult, message);
					return true;
				case 0xe0040005:
					exception = UnexpectedContentException.Create(hResult, message);
					return true;
				case 0xe0040006:
					exception = CreateUploadFailedException.Create(hResult, message);
					return true;
				case 0xe0040007:
					exception = DriveAlreadyInUseException.Create(hResult, message);
					return true;
				case 0xe0040008:
					exception = CouldNotOpenManifestException.Create(hResult, message);
					return true;
				case 0xe0040009:
					exception = BadStateTransitionException.Create(hResult, message);
					return true;
				case 0xe004000a:
					exception = CouldNotAttachToQuickBooksException.Create(hResult, message);
					return true;
				case 0xe004000b:
					exception = DirectoryDoesNotExistException.Create(hResult, message);
					return true;
				case 0xe004000c:
					exception = DirectoryIsRelativeException.Create(hResult, message);
					return true;
				case 0xe004000d:
					exception = QBWFileRequiredException.Create(hResult, message);
					return true;
				case 0xe004000e:
					exception = RestoreFailedDownloadException.Create(hResult, message);
					return true;
				case 0xe004000f:
					exception = InvalidRotationAngleException.Create(hResult, message);
					return true;
				case 0xe0040010:
					exception = DocumentNotValidException.Create(hResult, message);
					return true;
				case 0xe0040011:
					exception = FileCorruptedException.Create(hResult, message);
					return true;
				case 0xe0040012:
					exception = FileTooBigException.Create(hResult, message);
					return true;
				case 0xe0040013:
					exception = InvalidSerializationPathException.Create(hResult, message);
					return true;
				case 0xe0040014:
					exception = FatalStartupException.Create(hResult, message);
					return true;
				case 0xe0040015:
					break;
				case 0xe0040016:
					exception = InstallUtilException.Create(hResult, message);
					return true;
				case 0xe0040017:
					exception = FileTransferException.Create(hResult, message);
					return true;
				case 0xe0040018:
					exception = InvalidVersionStringException.Create(hResult, message);
					return true;
				case 0xe0040019:
					exception = CannotQueryDetailsException.Create(hResult, message);
					return true;
				case 0xe004001a:
					exception = CouldNotCreateMsgSetException.Create(hResult, message);
					return true;
				case 0xe004001b:
					exception = InvalidExprException.Create(hResult, message);
					return true;
				case 0xe004001c:
					exception = InvalidResponseException.Create(hResult, message);
					return true;
				case 0xe004001d:
					exception = ResponseErrorException.Create(hResult, message);
					return true;
				case 0xe004001e:
					exception = RetryQBConnectDatabaseException.Create(hResult, message);
					return true;
				case 0xe004001f:
					exception = UnableToRetrieveRolesException.Create(hResult, message);
					return true;
				case 0xe0040020:
					exception = UnknownSubscriptionTypeException.Create(hResult, message);
					return true;
				case 0xe0040021:
					exception = UnknownTransactionException.Create(hResult, message);
					return true;
				case 0xe0040022:
					exception = QuickbooksSDKFailedException.Create(hResult, message);
					return true;
				case 0xe0040023:
					exception = ReadOnlyModeException.Create(hResult, message);
					return true;
				case 0xe0040024:
					exception = ErrorDownloadingFileException.Create(hResult, message);
					return true;
				case 0xe0040025:
					exception = ServerCommunicationErrorException.Create(hResult, message);
					return true;
				case 0xe0040026:
					exception = ServerErrorException.Create(hResult, message);
					return true;
				case 0xe0040027:
					exception = InvalidDataException.Create(hResult, message);
					return true;
				case 0xe0040028:
					exception = InvalidTargetQueueException.Create(hResult, message);
					return true;
				case 0xe0040029:
					exception = NetworkUnavailableException.Create(hResult, message);
					return true;
				case 0xe004002a:
					exception = UnexpectedEndOfStreamException.Create(hResult, message);
					return true;
				case 0xe004002b:
					exception = SaveFailedException.Create(hResult, message);
					return true;
				case 0xe004002c:
					exception = ScanConnectFailureException.Create(hResult, message);
					return true;
				case 0xe004002d:
					exception = ScanInProgressException.Create(hResult, message);
					return true;
				case 0xe004002e:
					exception = ScannerNotAvailableException.Create(hResult, message);
					return true;
				case 0xe004002f:
					exception = ScanRequestNotFoundException.Create(hResult, message);
					return true;
				case 0xe0040030:
					exception = ScanFailedException.Create(hResult, message);
					return true;
				case 0xe0040031:
					exception = ScanNoImageException.Create(hResult, message);
					return true;
				case 0xe0040032:
					exception = InvalidQueueTypeException.Create(hResult, message);
					return true;
				case 0xe0040033:
					exception = NonCommitQueueException.Create(hResult, message);
					return true;
				case 0xe0040034:
					exception = OperationSignOutException.Create(hResult, message);
					return true;
				case 0xe0040035:
					exception = PauseAsCancelException.Create(hResult, message);
					return true;
				case 0xe0040036:
					exception = QueueNotFoundException.Create(hResult, message);
					return true;
				case 0xe0040037:
					exception = SomeFilesFailedException.Create(hResult, message);
					return true;
				case 0xe0040038:
					exception = UserCancelException.Create(hResult, message);
					return true;
				case 0xe0040039:
					exception = InboxNotAvailableException.Create(hResult, message);
					return true;
			}
			exception = null;
			return false;
		}

		internal static void WriteEvent(string eventLog, string eventSource, int category, EventLogEntryType eventType, long eventId, object[] arguments, Exception error)
		{
			try { BelnoRen.Messages.EventLogging.WriteEvent(eventLog, eventSource, category, eventType, eventId, arguments, error); }
			catch { }
		}

		[System.CodeDom.Compiler.GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
		[System.Diagnostics.DebuggerNonUserCode]
		[System.Diagnostics.DebuggerStepThrough]
		public class ExceptionStrings
		{

			internal static string SafeFormat(string message, params object[] args)
			{
				try { return string.Format(Client.resourceCulture, message, args); }
				catch { return message ?? string.Empty; }
			}

			internal static string HelpLinkFormat(int hResult, string typeName)
			{
				return SafeFormat(@"http://help.example/HResult/{0:x8}", hResult, typeName);
			}

			public static string MoveDocumentFailedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"MoveDocumentFailedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string CouldNotDeleteCorruptedUpdateFileException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"CouldNotDeleteCorruptedUpdateFileException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UpdatePackageDownloadFailedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UpdatePackageDownloadFailedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UpdatePackagesIsCorruptedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UpdatePackagesIsCorruptedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UnexpectedContentException_int_ErrorNumber__string_Description_
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UnexpectedContentException(int ErrorNumber, string Description)", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string CreateUploadFailedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"CreateUploadFailedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string DriveAlreadyInUseException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"DriveAlreadyInUseException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string CouldNotOpenManifestException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"CouldNotOpenManifestException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string BadStateTransitionException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"BadStateTransitionException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string CouldNotAttachToQuickBooksException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"CouldNotAttachToQuickBooksException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string DirectoryDoesNotExistException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"DirectoryDoesNotExistException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string DirectoryIsRelativeException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"DirectoryIsRelativeException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string QBWFileRequiredException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"QBWFileRequiredException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string RestoreFailedDownloadException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"RestoreFailedDownloadException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidRotationAngleException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidRotationAngleException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string DocumentNotValidException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"DocumentNotValidException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string FileCorruptedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"FileCorruptedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string FileTooBigException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"FileTooBigException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidSerializationPathException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidSerializationPathException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string FatalStartupException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"FatalStartupException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string FatalStartupException_string_svcName_
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"FatalStartupException(string svcName)", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InstallUtilException_int_errorCode__string_logDir_
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InstallUtilException(int errorCode, string logDir)", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string FileTransferException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"FileTransferException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidVersionStringException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidVersionStringException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string CannotQueryDetailsException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"CannotQueryDetailsException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string CouldNotCreateMsgSetException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"CouldNotCreateMsgSetException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidExprException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidExprException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidResponseException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidResponseException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ResponseErrorException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ResponseErrorException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string RetryQBConnectDatabaseException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"RetryQBConnectDatabaseException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UnableToRetrieveRolesException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UnableToRetrieveRolesException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UnknownSubscriptionTypeException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UnknownSubscriptionTypeException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UnknownTransactionException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UnknownTransactionException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string QuickbooksSDKFailedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"QuickbooksSDKFailedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ReadOnlyModeException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ReadOnlyModeException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ErrorDownloadingFileException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ErrorDownloadingFileException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ServerCommunicationErrorException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ServerCommunicationErrorException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ServerErrorException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ServerErrorException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidDataException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidDataException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidTargetQueueException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidTargetQueueException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string NetworkUnavailableException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"NetworkUnavailableException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UnexpectedEndOfStreamException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UnexpectedEndOfStreamException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string SaveFailedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"SaveFailedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ScanConnectFailureException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ScanConnectFailureException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ScanInProgressException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ScanInProgressException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ScannerNotAvailableException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ScannerNotAvailableException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ScanRequestNotFoundException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ScanRequestNotFoundException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ScanFailedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ScanFailedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string ScanNoImageException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"ScanNoImageException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InvalidQueueTypeException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InvalidQueueTypeException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string NonCommitQueueException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"NonCommitQueueException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string OperationSignOutException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"OperationSignOutException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string PauseAsCancelException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"PauseAsCancelException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string QueueNotFoundException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"QueueNotFoundException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string SomeFilesFailedException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"SomeFilesFailedException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string UserCancelException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"UserCancelException", global::BelnoRen.Client.Client.resourceCulture); }
			}

			public static string InboxNotAvailableException
			{
				get { return global::BelnoRen.Client.Client.ResourceManager.GetString(@"InboxNotAvailableException", global::BelnoRen.Client.Client.resourceCulture); }
			}
		}

	}
}
