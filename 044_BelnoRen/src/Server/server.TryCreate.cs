/*
 * Maps a numeric HResult back to the matching exception type of this namespace. TryCreateException
 * reads the signed code as unsigned and finds the single case equal to it. It then calls that
 * type's static Create with the original hResult and message, stores the result in the out
 * parameter and returns true. A code with no case leaves the out parameter null and returns false,
 * so a caller can try this mapping first and fall back to a generic exception. Nothing is cached
 * or shared: each successful call builds a new exception.
 */
using System;
using BelnoRen.Messages;

namespace BelnoRen.Server {
	partial class Server {
		/// <summary>
		/// Supports converting a literal HResult value into a defined exception for this namespace
		/// </summary>
		public static bool TryCreateException(int hResult, string message, out Exception exception) {
			// The case labels are hex literals above int.MaxValue, so they can only be matched as
			// uint. unchecked keeps the cast from throwing OverflowException even in a checked
			// build. The bits stay the same: hResult -519962604 becomes 0xe1020014 and selects
			// DocumentNotFoundException. The original signed hResult, not the cast value, is what
			// reaches Create.
			switch (unchecked((uint)hResult))
			{
				// Codes start at 0xe1020001 and rise by one per case. A new type needs a unique
				// value here, since two equal case labels fail to compile. HttpResponseException's
				// Create feeds the constructor that forwards both arguments to its base as given.
				case 0xe1020001: exception = HttpResponseException.Create(hResult, message); return true;
				case 0xe1020002: exception = InvalidStickyNoteMode.Create(hResult, message); return true;
				case 0xe1020003: exception = NullDocumentId.Create(hResult, message); return true;
				case 0xe1020004: exception = NullStickyNoteId.Create(hResult, message); return true;
				case 0xe1020005: exception = NullViewContextReference.Create(hResult, message); return true;
				case 0xe1020006: exception = SummaryInfoNotAvailable.Create(hResult, message); return true;
				// Types like this one have a parameterless constructor that takes its message from
				// a resource string. This path uses Create instead, which hands the caller's
				// message to the two-argument constructor.
				case 0xe1020007: exception = AccountNotFoundException.Create(hResult, message); return true;
				case 0xe1020008: exception = SimpleViewAccessDeniedException.Create(hResult, message); return true;
				case 0xe1020009: exception = DateNotValidException.Create(hResult, message); return true;
				// The labels are hexadecimal, so the tenth code after 0xe1020000 is 0xe102000a,
				// not 0xe1020010; the latter maps to DownloadFailedException.
				case 0xe102000a: exception = EmailsOutOfBoundException.Create(hResult, message); return true;
				case 0xe102000b: exception = MalformedEmailException.Create(hResult, message); return true;
				case 0xe102000c: exception = NoEmailSpecifiedException.Create(hResult, message); return true;
				case 0xe102000d: exception = DataFormatException.Create(hResult, message); return true;
				case 0xe102000e: exception = InvalidQueryStringException.Create(hResult, message); return true;
				case 0xe102000f: exception = InvalidStateTransitionException.Create(hResult, message); return true;
				case 0xe1020010: exception = DownloadFailedException.Create(hResult, message); return true;
				case 0xe1020011: exception = StreamIsOpenException.Create(hResult, message); return true;
				// Each call builds a fresh exception object, so mapping the same code twice yields
				// two distinct instances that are unequal by reference.
				case 0xe1020012: exception = ASPNetStateNotAvailableException.Create(hResult, message); return true;
				case 0xe1020013: exception = ContentEncodingNotSupportedException.Create(hResult, message); return true;
				case 0xe1020014: exception = DocumentNotFoundException.Create(hResult, message); return true;
				case 0xe1020015: exception = FileExceedsMaxLimitException.Create(hResult, message); return true;
				case 0xe1020016: exception = InvalidContentException.Create(hResult, message); return true;
				case 0xe1020017: exception = InvalidDocumentException.Create(hResult, message); return true;
				case 0xe1020018: exception = InvalidUploadIdException.Create(hResult, message); return true;
				case 0xe1020019: exception = ServerReplyFailureException.Create(hResult, message); return true;
				case 0xe102001a: exception = UnableToCreateException.Create(hResult, message); return true;
				case 0xe102001b: exception = WebUploadFailedException.Create(hResult, message); return true;
				// InvalidPassword (0xe102001c) and InvalidPasswordException (0xe1020040) are
				// separate classes on separate codes. A catch clause naming one does not catch the
				// other unless one derives from it.
				case 0xe102001c: exception = InvalidPassword.Create(hResult, message); return true;
				case 0xe102001d: exception = InvalidPermissionsException.Create(hResult, message); return true;
				case 0xe102001e: exception = ItemIsExpiredException.Create(hResult, message); return true;
				case 0xe102001f: exception = UserAccountActivated.Create(hResult, message); return true;
				case 0xe1020020: exception = UserNotActive.Create(hResult, message); return true;
				case 0xe1020021: exception = UserNotActiveAndExpired.Create(hResult, message); return true;
				case 0xe1020022: exception = FailedToStoreDocumentException.Create(hResult, message); return true;
				case 0xe1020023: exception = RelativeURINotSupportedException.Create(hResult, message); return true;
				case 0xe1020024: exception = ServerDoesNotExistException.Create(hResult, message); return true;
				case 0xe1020025: exception = UnknownOperationException.Create(hResult, message); return true;
				case 0xe1020026: exception = VolumeDoesNotExistException.Create(hResult, message); return true;
				case 0xe1020027: exception = WebExecuteException.Create(hResult, message); return true;
				// XmlReaderContentException also has constructors that take a line number and
				// position, but this path passes only the code and message, so no position is
				// supplied here.
				case 0xe1020028: exception = XmlReaderContentException.Create(hResult, message); return true;
				case 0xe1020029: exception = CorruptDocumentException.Create(hResult, message); return true;
				case 0xe102002a: exception = DatabaseException.Create(hResult, message); return true;
				case 0xe102002b: exception = InvalidDateFormatException.Create(hResult, message); return true;
				case 0xe102002c: exception = InvalidLockStateException.Create(hResult, message); return true;
				case 0xe102002d: exception = InvalidAccountNumberException.Create(hResult, message); return true;
				case 0xe102002e: exception = InvalidGroupException.Create(hResult, message); return true;
				case 0xe102002f: exception = InvalidNotificationFormatException.Create(hResult, message); return true;
				case 0xe1020030: exception = MailMergePropertyCannotBeEmptyException.Create(hResult, message); return true;
				case 0xe1020031: exception = UnknownNotifiicationArgumentException.Create(hResult, message); return true;
				case 0xe1020032: exception = BadInvitiationPasswordException.Create(hResult, message); return true;
				case 0xe1020033: exception = BillingPlanIsNotActiveException.Create(hResult, message); return true;
				case 0xe1020034: exception = BonusPackNotFoundException.Create(hResult, message); return true;
				case 0xe1020035: exception = CannotDowngradeDiskspaceExceededException.Create(hResult, message); return true;
				case 0xe1020036: exception = CannotDowngradePlanException.Create(hResult, message); return true;
				case 0xe1020037: exception = CannotDowngradeWithBonusPlansException.Create(hResult, message); return true;
				case 0xe1020038: exception = CanNotRemoveBonusPackException.Create(hResult, message); return true;
				case 0xe1020039: exception = CannotRemoveLastAdminException.Create(hResult, message); return true;
				case 0xe102003a: exception = CannotRemoveLastUserException.Create(hResult, message); return true;
				case 0xe102003b: exception = CannotRemoveYourselfAdminException.Create(hResult, message); return true;
				case 0xe102003c: exception = CannotRemoveYourselfException.Create(hResult, message); return true;
				case 0xe102003d: exception = CannotUpgradePlanException.Create(hResult, message); return true;
				case 0xe102003e: exception = CreditCardInformationRequiredException.Create(hResult, message); return true;
				case 0xe102003f: exception = DocumentCountTooLargeException.Create(hResult, message); return true;
				// This is the second of the two password classes; see the InvalidPassword case for
				// why they are not interchangeable.
				case 0xe1020040: exception = InvalidPasswordException.Create(hResult, message); return true;
				case 0xe1020041: exception = NoResultsException.Create(hResult, message); return true;
				case 0xe1020042: exception = NotEnoughDiskSpaceForUpgradeException.Create(hResult, message); return true;
				case 0xe1020043: exception = OnlyOneFreeAccountAllowedPerAccountException.Create(hResult, message); return true;
				case 0xe1020044: exception = PaginationNotSupportException.Create(hResult, message); return true;
				case 0xe1020045: exception = SmartAdvisorQualificationRequiredException.Create(hResult, message); return true;
				case 0xe1020046: exception = TooManyInvitedMembersException.Create(hResult, message); return true;
				case 0xe1020047: exception = TooManyPendingInvitesException.Create(hResult, message); return true;
				case 0xe1020048: exception = UnknownDocumentTypeException.Create(hResult, message); return true;
				case 0xe1020049: exception = UploadWillExceedLimitException.Create(hResult, message); return true;
				case 0xe102004a: exception = UserAlreadyAMemberOfAccountException.Create(hResult, message); return true;
				case 0xe102004b: exception = UserAlreadyHoldsFreeAccountException.Create(hResult, message); return true;
				case 0xe102004c: exception = UserInvitationAlreadyProcessedException.Create(hResult, message); return true;
				case 0xe102004d: exception = UserInvitationExpiredException.Create(hResult, message); return true;
				case 0xe102004e: exception = OnlyAdminCanAccessException.Create(hResult, message); return true;
				case 0xe102004f: exception = UserLimitExceededException.Create(hResult, message); return true;
				case 0xe1020050: exception = SearchIndexNotAvailableException.Create(hResult, message); return true;
				case 0xe1020051: exception = InvalidOrderStatusException.Create(hResult, message); return true;
				case 0xe1020052: exception = ArchivesNotAvailableException.Create(hResult, message); return true;
				case 0xe1020053: exception = SearchProcessingException.Create(hResult, message); return true;
				case 0xe1020054: exception = UnsupportedGroupInInvitationException.Create(hResult, message); return true;
				case 0xe1020055: exception = AttemptToBillCustomerTwiceException.Create(hResult, message); return true;
				case 0xe1020056: exception = CannotInviteFirmMembersAsClientsException.Create(hResult, message); return true;
				case 0xe1020057: exception = UpgradeBKException.Create(hResult, message); return true;
				case 0xe1020058: exception = DestinationVaultException.Create(hResult, message); return true;
				case 0xe1020059: exception = CannotAddBonusPackException.Create(hResult, message); return true;
				case 0xe102005a: exception = GuestsCannotBeVaultManagerException.Create(hResult, message); return true;
				case 0xe102005b: exception = EmptyWhereClauseException.Create(hResult, message); return true;
				case 0xe102005c: exception = InvalidTrasactionStateException.Create(hResult, message); return true;
				case 0xe102005d: exception = TransactionSpansMultipleDBException.Create(hResult, message); return true;
				case 0xe102005e: exception = CorruptFileDetectedException.Create(hResult, message); return true;
				case 0xe102005f: exception = CouldNotConnectToReportingServerException.Create(hResult, message); return true;
				// Create is static and declared with new, so the call binds to the class named in
				// the case, not to any inherited Create.
				case 0xe1020060: exception = CouldNotUnlockChilkatException.Create(hResult, message); return true;
				case 0xe1020061: exception = InvalidMediaIdFoundException.Create(hResult, message); return true;
				case 0xe1020062: exception = InvalidMediaLocationException.Create(hResult, message); return true;
				case 0xe1020063: exception = NoMediaLocationFoundException.Create(hResult, message); return true;
				case 0xe1020064: exception = OnlyOneStreamPerFileException.Create(hResult, message); return true;
				case 0xe1020065: exception = CreateMonthlyInvoicingAlreadyRanException.Create(hResult, message); return true;
				case 0xe1020066: exception = FoundNewInvoiceFromPreviousTimePeriodException.Create(hResult, message); return true;
				case 0xe1020067: exception = InvoiceAmountsChangedInTimePeriodException.Create(hResult, message); return true;
				case 0xe1020068: exception = UnzipFailedException.Create(hResult, message); return true;
				case 0xe1020069: exception = ZipFailedException.Create(hResult, message); return true;
				case 0xe102006a: exception = MissingBackupFileException.Create(hResult, message); return true;
				case 0xe102006b: exception = OneOrMoreCorruptDocumentsException.Create(hResult, message); return true;
				case 0xe102006c: exception = TooManyMediaOfTypeException.Create(hResult, message); return true;
				// DatabaseConnectionRequiredException (0xe102006d) is a different class and code
				// from DatabaseException (0xe102002a); callers must test for each one separately.
				case 0xe102006d: exception = DatabaseConnectionRequiredException.Create(hResult, message); return true;
				case 0xe102006e: exception = InvalidMediaTypeTransitionException.Create(hResult, message); return true;
				case 0xe102006f: exception = MediaGenerationExistsException.Create(hResult, message); return true;
				case 0xe1020070: exception = IncorrectMediaGenerationException.Create(hResult, message); return true;
				case 0xe1020071: exception = ProgramFailedException.Create(hResult, message); return true;
				case 0xe1020072: exception = SlaveNotReplicatingDataException.Create(hResult, message); return true;
				case 0xe1020073: exception = VersionMismatchException.Create(hResult, message); return true;
				case 0xe1020074: exception = BackupOrRestoreOperationFailedException.Create(hResult, message); return true;
				case 0xe1020075: exception = ActivityNotFoundOrLockedException.Create(hResult, message); return true;
				case 0xe1020076: exception = DocumentAlreadyCompleteException.Create(hResult, message); return true;
				case 0xe1020077: exception = DocumentVersionSyncException.Create(hResult, message); return true;
				case 0xe1020078: exception = InvalidDocumentChunkException.Create(hResult, message); return true;
				case 0xe1020079: exception = InvalidSchemaRevisionException.Create(hResult, message); return true;
				case 0xe102007a: exception = ActivityMustBeLockedException.Create(hResult, message); return true;
				case 0xe102007b: exception = CancelWorkflowActivityException.Create(hResult, message); return true;
				case 0xe102007c: exception = CouldNotRetrieveReportingConsumeDateException.Create(hResult, message); return true;
				case 0xe102007d: exception = InvalidAuthorizeNetResponseException.Create(hResult, message); return true;
				case 0xe102007e: exception = WorkflowExecutionFailedException.Create(hResult, message); return true;
				// This is the last code of the contiguous run: each low value from 0x01 to 0x7f
				// maps to exactly one type.
				case 0xe102007f: exception = WorkflowNotAvailableException.Create(hResult, message); return true;
				// 0xe1020080 and 0xe1020081 have no case and return false, as does 0xe1020083
				// between this case and the next.
				case 0xe1020082: exception = HealthCheckFailedException.Create(hResult, message); return true;
				case 0xe1020084: exception = ProvisionModelHasErrorsException.Create(hResult, message); return true;
				case 0xe1020085: exception = CannotUpgradeAppContextException.Create(hResult, message); return true;
				case 0xe1020086: exception = NotAccountBaseGroupException.Create(hResult, message); return true;
				// This is the highest mapped code. Any value above it, or any value whose upper
				// sixteen bits differ from 0xe102, reaches the false path.
				case 0xe1020087: exception = CannotRemovePrimaryContactFromAdministratorsException.Create(hResult, message); return true;
			}
			// An out parameter must be assigned on every path before the method returns, so
			// unmatched codes set it to null. Callers must check the return value before using the
			// exception.
			exception = null;
			// The switch looks only at hResult, so the message plays no part in choosing a type,
			// whether it is empty, null or anything else.
			return false;
		}
	}
}
