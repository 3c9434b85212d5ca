namespace BelnoRen.Server {
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Globalization;
    using System.Resources;
    using BelnoRen.Messages;
    
    [DebuggerNonUserCode]
    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
    internal partial class Server {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static CultureInfo resourceCulture;
        
        internal Server() {
        }
        
        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("BelnoRen.Server", typeof(Server).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static void WriteEvent(string eventLog, string eventSource, int category, EventLogEntryType eventType, long eventId, object[] arguments, Exception error) {
            try { EventLogging.WriteEvent(eventLog, eventSource, category, eventType, eventId, arguments, error); }
            catch { }
        }
        
        internal static readonly int EventFacilityId = ((int)(258));
        
        internal static readonly int EventCategoryId = ((int)(3));
        
        internal static readonly string EventLogName = "BelnoRen";
        
        internal static readonly string EventSourceName = "BelnoRen";

        [GeneratedCode("CSharpTest.Net.Generators", "1.10.1124.358")]
        [DebuggerNonUserCode]
        [DebuggerStepThrough]
        public class ExceptionStrings {
            internal static string SafeFormat(string message, params object[] args) {
                try { return string.Format(resourceCulture, message, args); }
                catch { return message ?? string.Empty; }
            }
            internal static string HelpLinkFormat(int hResult, string typeName) {
                return SafeFormat("http://help.vendor.example/HResult/{0:x8}", hResult, typeName);
            }
            
            public static string HttpResponseException_int_ErrorNumber__string_Description_ {
                get {
                    return ResourceManager.GetString("HttpResponseException(int ErrorNumber, string Description)", resourceCulture);
                }
            }
            
            public static string InvalidStickyNoteMode {
                get {
                    return ResourceManager.GetString("InvalidStickyNoteMode", resourceCulture);
                }
            }
            
            public static string NullDocumentId {
                get {
                    return ResourceManager.GetString("NullDocumentId", resourceCulture);
                }
            }
            
            public static string NullStickyNoteId {
                get {
                    return ResourceManager.GetString("NullStickyNoteId", resourceCulture);
                }
            }
            
            public static string NullViewContextReference {
                get {
                    return ResourceManager.GetString("NullViewContextReference", resourceCulture);
                }
            }
            
            public static string SummaryInfoNotAvailable {
                get {
                    return ResourceManager.GetString("SummaryInfoNotAvailable", resourceCulture);
                }
            }
            
            public static string AccountNotFoundException {
                get {
                    return ResourceManager.GetString("AccountNotFoundException", resourceCulture);
                }
            }
            
            public static string SimpleViewAccessDeniedException {
                get {
                    return ResourceManager.GetString("SimpleViewAccessDeniedException", resourceCulture);
                }
            }
            
            public static string DateNotValidException {
                get {
                    return ResourceManager.GetString("DateNotValidException", resourceCulture);
                }
            }
            
            public static string EmailsOutOfBoundException {
                get {
                    return ResourceManager.GetString("EmailsOutOfBoundException", resourceCulture);
                }
            }
            
            public static string MalformedEmailException {
                get {
                    return ResourceManager.GetString("MalformedEmailException", resourceCulture);
                }
            }
            
            public static string NoEmailSpecifiedException {
                get {
                    return ResourceManager.GetString("NoEmailSpecifiedException", resourceCulture);
                }
            }
            
            public static string DataFormatException {
                get {
                    return ResourceManager.GetString("DataFormatException", resourceCulture);
                }
            }
            
            public static string InvalidQueryStringException {
                get {
                    return ResourceManager.GetString("InvalidQueryStringException", resourceCulture);
                }
            }
            
            public static string InvalidStateTransitionException {
                get {
                    return ResourceManager.GetString("InvalidStateTransitionException", resourceCulture);
                }
            }
            
            public static string DownloadFailedException {
                get {
                    return ResourceManager.GetString("DownloadFailedException", resourceCulture);
                }
            }
            
            public static string StreamIsOpenException {
                get {
                    return ResourceManager.GetString("StreamIsOpenException", resourceCulture);
                }
            }
            
            public static string ASPNetStateNotAvailableException {
                get {
                    return ResourceManager.GetString("ASPNetStateNotAvailableException", resourceCulture);
                }
            }
            
            public static string ContentEncodingNotSupportedException {
                get {
                    return ResourceManager.GetString("ContentEncodingNotSupportedException", resourceCulture);
                }
            }
            
            public static string DocumentNotFoundException {
                get {
                    return ResourceManager.GetString("DocumentNotFoundException", resourceCulture);
                }
            }
            
            public static string FileExceedsMaxLimitException {
                get {
                    return ResourceManager.GetString("FileExceedsMaxLimitException", resourceCulture);
                }
            }
            
            public static string InvalidContentException {
                get {
                    return ResourceManager.GetString("InvalidContentException", resourceCulture);
                }
            }
            
            public static string InvalidDocumentException {
                get {
                    return ResourceManager.GetString("InvalidDocumentException", resourceCulture);
                }
            }
            
            public static string InvalidUploadIdException {
                get {
                    return ResourceManager.GetString("InvalidUploadIdException", resourceCulture);
                }
            }
            
            public static string ServerReplyFailureException {
                get {
                    return ResourceManager.GetString("ServerReplyFailureException", resourceCulture);
                }
            }
            
            public static string UnableToCreateException {
                get {
                    return ResourceManager.GetString("UnableToCreateException", resourceCulture);
                }
            }
            
            public static string WebUploadFailedException {
                get {
                    return ResourceManager.GetString("WebUploadFailedException", resourceCulture);
                }
            }
            
            public static string InvalidPassword {
                get {
                    return ResourceManager.GetString("InvalidPassword", resourceCulture);
                }
            }
            
            public static string InvalidPermissionsException {
                get {
                    return ResourceManager.GetString("InvalidPermissionsException", resourceCulture);
                }
            }
            
            public static string ItemIsExpiredException {
                get {
                    return ResourceManager.GetString("ItemIsExpiredException", resourceCulture);
                }
            }
            
            public static string UserAccountActivated {
                get {
                    return ResourceManager.GetString("UserAccountActivated", resourceCulture);
                }
            }
            
            public static string UserNotActive {
                get {
                    return ResourceManager.GetString("UserNotActive", resourceCulture);
                }
            }
            
            public static string UserNotActiveAndExpired {
                get {
                    return ResourceManager.GetString("UserNotActiveAndExpired", resourceCulture);
                }
            }
            
            public static string FailedToStoreDocumentException {
                get {
                    return ResourceManager.GetString("FailedToStoreDocumentException", resourceCulture);
                }
            }
            
            public static string RelativeURINotSupportedException {
                get {
                    return ResourceManager.GetString("RelativeURINotSupportedException", resourceCulture);
                }
            }
            
            public static string ServerDoesNotExistException {
                get {
                    return ResourceManager.GetString("ServerDoesNotExistException", resourceCulture);
                }
            }
            
            public static string UnknownOperationException {
                get {
                    return ResourceManager.GetString("UnknownOperationException", resourceCulture);
                }
            }
            
            public static string VolumeDoesNotExistException {
                get {
                    return ResourceManager.GetString("VolumeDoesNotExistException", resourceCulture);
                }
            }
            
            public static string WebExecuteException {
                get {
                    return ResourceManager.GetString("WebExecuteException", resourceCulture);
                }
            }
            
            public static string XmlReaderContentException {
                get {
                    return ResourceManager.GetString("XmlReaderContentException", resourceCulture);
                }
            }
            
            public static string CorruptDocumentException {
                get {
                    return ResourceManager.GetString("CorruptDocumentException", resourceCulture);
                }
            }
            
            public static string DatabaseException {
                get {
                    return ResourceManager.GetString("DatabaseException", resourceCulture);
                }
            }
            
            public static string InvalidDateFormatException {
                get {
                    return ResourceManager.GetString("InvalidDateFormatException", resourceCulture);
                }
            }
            
            public static string InvalidLockStateException {
                get {
                    return ResourceManager.GetString("InvalidLockStateException", resourceCulture);
                }
            }
            
            public static string InvalidAccountNumberException {
                get {
                    return ResourceManager.GetString("InvalidAccountNumberException", resourceCulture);
                }
            }
            
            public static string InvalidGroupException {
                get {
                    return ResourceManager.GetString("InvalidGroupException", resourceCulture);
                }
            }
            
            public static string InvalidNotificationFormatException {
                get {
                    return ResourceManager.GetString("InvalidNotificationFormatException", resourceCulture);
                }
            }
            
            public static string MailMergePropertyCannotBeEmptyException {
                get {
                    return ResourceManager.GetString("MailMergePropertyCannotBeEmptyException", resourceCulture);
                }
            }
            
            public static string UnknownNotifiicationArgumentException {
                get {
                    return ResourceManager.GetString("UnknownNotifiicationArgumentException", resourceCulture);
                }
            }
            
            public static string BadInvitiationPasswordException {
                get {
                    return ResourceManager.GetString("BadInvitiationPasswordException", resourceCulture);
                }
            }
            
            public static string BillingPlanIsNotActiveException {
                get {
                    return ResourceManager.GetString("BillingPlanIsNotActiveException", resourceCulture);
                }
            }
            
            public static string BonusPackNotFoundException {
                get {
                    return ResourceManager.GetString("BonusPackNotFoundException", resourceCulture);
                }
            }
            
            public static string CannotDowngradeDiskspaceExceededException {
                get {
                    return ResourceManager.GetString("CannotDowngradeDiskspaceExceededException", resourceCulture);
                }
            }
            
            public static string CannotDowngradePlanException {
                get {
                    return ResourceManager.GetString("CannotDowngradePlanException", resourceCulture);
                }
            }
            
            public static string CannotDowngradeWithBonusPlansException {
                get {
                    return ResourceManager.GetString("CannotDowngradeWithBonusPlansException", resourceCulture);
                }
            }
            
            public static string CanNotRemoveBonusPackException {
                get {
                    return ResourceManager.GetString("CanNotRemoveBonusPackException", resourceCulture);
                }
            }
            
            public static string CannotRemoveLastAdminException {
                get {
                    return ResourceManager.GetString("CannotRemoveLastAdminException", resourceCulture);
                }
            }
            
            public static string CannotRemoveLastUserException {
                get {
                    return ResourceManager.GetString("CannotRemoveLastUserException", resourceCulture);
                }
            }
            
            public static string CannotRemoveYourselfAdminException {
                get {
                    return ResourceManager.GetString("CannotRemoveYourselfAdminException", resourceCulture);
                }
            }
            
            public static string CannotRemoveYourselfException {
                get {
                    return ResourceManager.GetString("CannotRemoveYourselfException", resourceCulture);
                }
            }
            
            public static string CannotUpgradePlanException {
                get {
                    return ResourceManager.GetString("CannotUpgradePlanException", resourceCulture);
                }
            }
            
            public static string CreditCardInformationRequiredException {
                get {
                    return ResourceManager.GetString("CreditCardInformationRequiredException", resourceCulture);
                }
            }
            
            public static string DocumentCountTooLargeException {
                get {
                    return ResourceManager.GetString("DocumentCountTooLargeException", resourceCulture);
                }
            }
            
            public static string InvalidPasswordException {
                get {
                    return ResourceManager.GetString("InvalidPasswordException", resourceCulture);
                }
            }
            
            public static string NoResultsException {
                get {
                    return ResourceManager.GetString("NoResultsException", resourceCulture);
                }
            }
            
            public static string NotEnoughDiskSpaceForUpgradeException {
                get {
                    return ResourceManager.GetString("NotEnoughDiskSpaceForUpgradeException", resourceCulture);
                }
            }
            
            public static string OnlyOneFreeAccountAllowedPerAccountException {
                get {
                    return ResourceManager.GetString("OnlyOneFreeAccountAllowedPerAccountException", resourceCulture);
                }
            }
            
            public static string PaginationNotSupportException {
                get {
                    return ResourceManager.GetString("PaginationNotSupportException", resourceCulture);
                }
            }
            
            public static string SmartAdvisorQualificationRequiredException {
                get {
                    return ResourceManager.GetString("SmartAdvisorQualificationRequiredException", resourceCulture);
                }
            }
            
            public static string TooManyInvitedMembersException {
                get {
                    return ResourceManager.GetString("TooManyInvitedMembersException", resourceCulture);
                }
            }
            
            public static string TooManyPendingInvitesException {
                get {
                    return ResourceManager.GetString("TooManyPendingInvitesException", resourceCulture);
                }
            }
            
            public static string UnknownDocumentTypeException {
                get {
                    return ResourceManager.GetString("UnknownDocumentTypeException", resourceCulture);
                }
            }
            
            public static string UploadWillExceedLimitException {
                get {
                    return ResourceManager.GetString("UploadWillExceedLimitException", resourceCulture);
                }
            }
            
            public static string UserAlreadyAMemberOfAccountException {
                get {
                    return ResourceManager.GetString("UserAlreadyAMemberOfAccountException", resourceCulture);
                }
            }
            
            public static string UserAlreadyHoldsFreeAccountException {
                get {
                    return ResourceManager.GetString("UserAlreadyHoldsFreeAccountException", resourceCulture);
                }
            }
            
            public static string UserInvitationAlreadyProcessedException {
                get {
                    return ResourceManager.GetString("UserInvitationAlreadyProcessedException", resourceCulture);
                }
            }
            
            public static string UserInvitationExpiredException {
                get {
                    return ResourceManager.GetString("UserInvitationExpiredException", resourceCulture);
                }
            }
            
            public static string OnlyAdminCanAccessException {
                get {
                    return ResourceManager.GetString("OnlyAdminCanAccessException", resourceCulture);
                }
            }
            
            public static string UserLimitExceededException {
                get {
                    return ResourceManager.GetString("UserLimitExceededException", resourceCulture);
                }
            }
            
            public static string SearchIndexNotAvailableException {
                get {
                    return ResourceManager.GetString("SearchIndexNotAvailableException", resourceCulture);
                }
            }
            
            public static string InvalidOrderStatusException {
                get {
                    return ResourceManager.GetString("InvalidOrderStatusException", resourceCulture);
                }
            }
            
            public static string ArchivesNotAvailableException {
                get {
                    return ResourceManager.GetString("ArchivesNotAvailableException", resourceCulture);
                }
            }
            
            public static string SearchProcessingException {
                get {
                    return ResourceManager.GetString("SearchProcessingException", resourceCulture);
                }
            }
            
            public static string UnsupportedGroupInInvitationException {
                get {
                    return ResourceManager.GetString("UnsupportedGroupInInvitationException", resourceCulture);
                }
            }
            
            public static string AttemptToBillCustomerTwiceException {
                get {
                    return ResourceManager.GetString("AttemptToBillCustomerTwiceException", resourceCulture);
                }
            }
            
            public static string CannotInviteFirmMembersAsClientsException {
                get {
                    return ResourceManager.GetString("CannotInviteFirmMembersAsClientsException", resourceCulture);
                }
            }
            
            public static string UpgradeBKException {
                get {
                    return ResourceManager.GetString("UpgradeBKException", resourceCulture);
                }
            }
            
            public static string DestinationVaultException {
                get {
                    return ResourceManager.GetString("DestinationVaultException", resourceCulture);
                }
            }
            
            public static string CannotAddBonusPackException {
                get {
                    return ResourceManager.GetString("CannotAddBonusPackException", resourceCulture);
                }
            }
            
            public static string GuestsCannotBeVaultManagerException {
                get {
                    return ResourceManager.GetString("GuestsCannotBeVaultManagerException", resourceCulture);
                }
            }
            
            public static string EmptyWhereClauseException {
                get {
                    return ResourceManager.GetString("EmptyWhereClauseException", resourceCulture);
                }
            }
            
            public static string InvalidTrasactionStateException {
                get {
                    return ResourceManager.GetString("InvalidTrasactionStateException", resourceCulture);
                }
            }
            
            public static string TransactionSpansMultipleDBException {
                get {
                    return ResourceManager.GetString("TransactionSpansMultipleDBException", resourceCulture);
                }
            }
            
            public static string CorruptFileDetectedException {
                get {
                    return ResourceManager.GetString("CorruptFileDetectedException", resourceCulture);
                }
            }
            
            public static string CouldNotConnectToReportingServerException {
                get {
                    return ResourceManager.GetString("CouldNotConnectToReportingServerException", resourceCulture);
                }
            }
            
            public static string CouldNotUnlockChilkatException {
                get {
                    return ResourceManager.GetString("CouldNotUnlockChilkatException", resourceCulture);
                }
            }
            
            public static string InvalidMediaIdFoundException {
                get {
                    return ResourceManager.GetString("InvalidMediaIdFoundException", resourceCulture);
                }
            }
            
            public static string InvalidMediaLocationException {
                get {
                    return ResourceManager.GetString("InvalidMediaLocationException", resourceCulture);
                }
            }
            
            public static string NoMediaLocationFoundException {
                get {
                    return ResourceManager.GetString("NoMediaLocationFoundException", resourceCulture);
                }
            }
            
            public static string OnlyOneStreamPerFileException {
                get {
                    return ResourceManager.GetString("OnlyOneStreamPerFileException", resourceCulture);
                }
            }
            
            public static string CreateMonthlyInvoicingAlreadyRanException {
                get {
                    return ResourceManager.GetString("CreateMonthlyInvoicingAlreadyRanException", resourceCulture);
                }
            }
            
            public static string FoundNewInvoiceFromPreviousTimePeriodException {
                get {
                    return ResourceManager.GetString("FoundNewInvoiceFromPreviousTimePeriodException", resourceCulture);
                }
            }
            
            public static string InvoiceAmountsChangedInTimePeriodException {
                get {
                    return ResourceManager.GetString("InvoiceAmountsChangedInTimePeriodException", resourceCulture);
                }
            }
            
            public static string UnzipFailedException {
                get {
                    return ResourceManager.GetString("UnzipFailedException", resourceCulture);
                }
            }
            
            public static string ZipFailedException {
                get {
                    return ResourceManager.GetString("ZipFailedException", resourceCulture);
                }
            }
            
            public static string MissingBackupFileException {
                get {
                    return ResourceManager.GetString("MissingBackupFileException", resourceCulture);
                }
            }
            
            public static string OneOrMoreCorruptDocumentsException {
                get {
                    return ResourceManager.GetString("OneOrMoreCorruptDocumentsException", resourceCulture);
                }
            }
            
            public static string TooManyMediaOfTypeException {
                get {
                    return ResourceManager.GetString("TooManyMediaOfTypeException", resourceCulture);
                }
            }
            
            public static string DatabaseConnectionRequiredException {
                get {
                    return ResourceManager.GetString("DatabaseConnectionRequiredException", resourceCulture);
                }
            }
            
            public static string InvalidMediaTypeTransitionException {
                get {
                    return ResourceManager.GetString("InvalidMediaTypeTransitionException", resourceCulture);
                }
            }
            
            public static string MediaGenerationExistsException {
                get {
                    return ResourceManager.GetString("MediaGenerationExistsException", resourceCulture);
                }
            }
            
            public static string IncorrectMediaGenerationException {
                get {
                    return ResourceManager.GetString("IncorrectMediaGenerationException", resourceCulture);
                }
            }
            
            public static string ProgramFailedException {
                get {
                    return ResourceManager.GetString("ProgramFailedException", resourceCulture);
                }
            }
            
            public static string SlaveNotReplicatingDataException {
                get {
                    return ResourceManager.GetString("SlaveNotReplicatingDataException", resourceCulture);
                }
            }
            
            public static string VersionMismatchException {
                get {
                    return ResourceManager.GetString("VersionMismatchException", resourceCulture);
                }
            }
            
            public static string BackupOrRestoreOperationFailedException {
                get {
                    return ResourceManager.GetString("BackupOrRestoreOperationFailedException", resourceCulture);
                }
            }
            
            public static string ActivityNotFoundOrLockedException {
                get {
                    return ResourceManager.GetString("ActivityNotFoundOrLockedException", resourceCulture);
                }
            }
            
            public static string DocumentAlreadyCompleteException {
                get {
                    return ResourceManager.GetString("DocumentAlreadyCompleteException", resourceCulture);
                }
            }
            
            public static string DocumentVersionSyncException {
                get {
                    return ResourceManager.GetString("DocumentVersionSyncException", resourceCulture);
                }
            }
            
            public static string InvalidDocumentChunkException {
                get {
                    return ResourceManager.GetString("InvalidDocumentChunkException", resourceCulture);
                }
            }
            
            public static string InvalidSchemaRevisionException {
                get {
                    return ResourceManager.GetString("InvalidSchemaRevisionException", resourceCulture);
                }
            }
            
            public static string ActivityMustBeLockedException {
                get {
                    return ResourceManager.GetString("ActivityMustBeLockedException", resourceCulture);
                }
            }
            
            public static string CancelWorkflowActivityException {
                get {
                    return ResourceManager.GetString("CancelWorkflowActivityException", resourceCulture);
                }
            }
            
            public static string CouldNotRetrieveReportingConsumeDateException {
                get {
                    return ResourceManager.GetString("CouldNotRetrieveReportingConsumeDateException", resourceCulture);
                }
            }
            
            public static string InvalidAuthorizeNetResponseException {
                get {
                    return ResourceManager.GetString("InvalidAuthorizeNetResponseException", resourceCulture);
                }
            }
            
            public static string WorkflowExecutionFailedException {
                get {
                    return ResourceManager.GetString("WorkflowExecutionFailedException", resourceCulture);
                }
            }
            
            public static string WorkflowNotAvailableException {
                get {
                    return ResourceManager.GetString("WorkflowNotAvailableException", resourceCulture);
                }
            }
            
            public static string HealthCheckFailedException {
                get {
                    return ResourceManager.GetString("HealthCheckFailedException", resourceCulture);
                }
            }
            
            public static string ProvisionModelHasErrorsException {
                get {
                    return ResourceManager.GetString("ProvisionModelHasErrorsException", resourceCulture);
                }
            }
            
            public static string CannotUpgradeAppContextException {
                get {
                    return ResourceManager.GetString("CannotUpgradeAppContextException", resourceCulture);
                }
            }
            
            public static string NotAccountBaseGroupException {
                get {
                    return ResourceManager.GetString("NotAccountBaseGroupException", resourceCulture);
                }
            }
            
            public static string CannotRemovePrimaryContactFromAdministratorsException {
                get {
                    return ResourceManager.GetString("CannotRemovePrimaryContactFromAdministratorsException", resourceCulture);
                }
            }
        }
    }
}
