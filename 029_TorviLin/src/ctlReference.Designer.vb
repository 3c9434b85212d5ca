Partial Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region " Component Designer generated code "

    Public Event JustBeforeDelete As JustBeforeDeleteEventHandler
    Public Event JustAfterDelete As JustAfterDeleteEventHandler
    Public Event JustBeforeMerge As JustBeforeMergeEventHandler
    Public Event JustBeforeReplace As JustBeforeReplaceEventHandler
    Public Event JustBeforeSave As JustBeforeSaveEventHandler
    Public Event JustBeforeLock As JustBeforeLockEventHandler
    Public Event JustBeforeImportOfEachRecord As JustBeforeImportOfEachRecordEventHandler
    Public Event JustAfterSave As JustAfterSaveEventHandler
    Public Event ValidInput As ValidInputEventHandler
    Public Event ReCalc As ReCalcEventHandler
    Public Event SWGotFocus As SWGotFocusEventHandler
    Public Event BeforeEdit As BeforeEditEventHandler
    Public Event BeforeNew As BeforeNewEventHandler
    Public Event DefaultSearch As DefaultSearchEventHandler
    Public Event ButtonClick As ButtonClickEventHandler
    Public Event JustBeforeCancel As JustBeforeCancelEventHandler
    Public Event SpinChange As SpinChangeEventHandler

#End Region

    Public Event Load As LoadEventHandler
    Public Event LoadAfterInit As LoadAfterInitEventHandler
    Public Event UnLoad As UnLoadEventHandler
    Public Event CheckForAddOnTheFly As CheckForAddOnTheFlyEventHandler
    Public Event CheckForLookup As CheckForLookupEventHandler
    Public Event AfterLetterAdd As AfterLetterAddEventHandler
    Public Event FillingOfGrid As FillingOfGridEventHandler
End Class
