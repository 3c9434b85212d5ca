' Declares the delegate signatures for the events of the ctlReference user control, plus an enum
' choosing 12- or 24-hour time display. Most signatures carry the table number first, so a single
' handler can serve several tables. ByRef parameters are how a handler hands data back to the
' control: Boolean flags allow or veto the operation, and clsSW, array or collection arguments can
' be filled or replaced. Option Strict Off permits the late binding and implicit narrowing
' conversions that the Object-typed parameters depend on.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class ctlReference

    Inherits System.Windows.Forms.UserControl
#Region "Declarations"
    ''' <summary>
    ''' Letter events identify the record by a string row ID and the letter by a numeric ID; Long is
    ''' 64-bit in VB.NET.
    ''' </summary>
    Public Delegate Sub AfterLetterAddEventHandler(ByVal v_lngTableNumber As Long, ByVal v_lngLetterID As Long, ByVal v_strRowID As String)
    ''' <summary>
    ''' Setting r_blnContinueWithEdit to False lets a handler stop the edit; r_objSW may be replaced
    ''' because it is ByRef.
    ''' </summary>
    Public Delegate Sub BeforeEditEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithEdit As Boolean)
    ''' <summary>
    ''' v_blnReplicate tells the handler whether the new record is being created as a copy.
    ''' </summary>
    Public Delegate Sub BeforeNewEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal v_blnReplicate As Boolean)
    Public Delegate Sub ButtonClickEventHandler(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW)
    ''' <summary>
    ''' r_arrFieldProp is an Object so any array shape can be passed and swapped; the two flags say
    ''' whether field or grid properties are in scope.
    ''' </summary>
    Public Delegate Sub ChangeBasePropertiesEventHandler(ByVal v_lngTableNumber As Long, ByRef r_arrFieldProp As Object, ByVal v_blnFields As Boolean, ByVal v_blnGrids As Boolean)
    ''' <summary>
    ''' The handler sets OK2Add to allow or refuse adding an entry on the fly.
    ''' </summary>
    Public Delegate Sub CheckForAddOnTheFlyEventHandler(ByVal v_lngTableNumber As Long, ByRef OK2Add As Boolean)
    ''' <summary>
    ''' Besides permitting the lookup, a handler can force the looked-up data to be read-only.
    ''' </summary>
    Public Delegate Sub CheckForLookupEventHandler(ByVal v_lngTableNumber As Long, ByRef OK2ForLookup As Boolean, ByRef r_blnReadOnly As Boolean)
    Public Delegate Sub CommandExitEventHandler()
    Public Delegate Sub DefaultSearchEventHandler(ByVal lngTableNumber As Long, ByRef arrSearch As Object)
    ''' <summary>
    ''' r_objSW is passed ByVal here despite its prefix, so a handler can change the object's
    ''' members but cannot replace the caller's reference.
    ''' </summary>
    Public Delegate Sub ExtraButtonClickEventHandler(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strFieldKeyType As String, ByVal varValue As Object, ByVal r_objSW As clsSW)
    Public Delegate Sub FillUDFGridEventHandler(ByVal v_lngTableNumber As Long, ByVal v_strGridName As String, ByRef r_objSW As clsSW, ByRef r_arrdata As Object)
    Public Delegate Sub FillingOfGridEventHandler(ByVal v_lngTableNumber As Long, ByVal v_strGridName As String, ByVal v_strFieldName As String, ByRef r_objItem As Object, ByRef r_varValue As Object)
    ''' <summary>
    ''' Delete events share one shape: the field key, the record key, an OK flag the handler can
    ''' clear, and the parent table number.
    ''' </summary>
    Public Delegate Sub JustAfterDeleteEventHandler(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByRef bolOK2Delete As Boolean, ByVal v_lngParentTableNumber As Long)
    Public Delegate Sub JustAfterSaveEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
    Public Delegate Sub JustBeforeCancelEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
    Public Delegate Sub JustBeforeDeleteEventHandler(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByRef bolOK2Delete As Boolean, ByVal v_lngParentTableNumber As Long)
    Public Delegate Sub JustBeforeImportOfEachRecordEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithImportOfThisRecord As Boolean)
    Public Delegate Sub JustBeforeLetterMergeEventHandler(ByVal v_lngTableNumber As Long, ByVal v_lngLetterID As Long, ByVal v_strRowID As String, ByVal v_strLetterSubject As String, ByVal v_strLetterBody As String, ByVal v_blnEMail As Boolean, ByVal v_blnPrint As Boolean, ByVal v_blnFirstTime As Boolean)
    Public Delegate Sub JustBeforeLockEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String, ByRef r_blnLock As Boolean)
    ''' <summary>
    ''' Merge and replace events give both the original and the new value so the handler can compare
    ''' them before setting OK2Merge.
    ''' </summary>
    Public Delegate Sub JustBeforeMergeEventHandler(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)
    Public Delegate Sub JustBeforeReplaceEventHandler(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)
    Public Delegate Sub JustBeforeSaveEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
    Public Delegate Sub LoadAfterInitEventHandler(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW)
    ''' <summary>
    ''' Every argument here is ByRef, so the handler supplies the table number, new-record defaults,
    ''' title, initialisation object and custom merge fields.
    ''' </summary>
    Public Delegate Sub LoadEventHandler(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As DefFields, ByRef r_Title As String, ByRef r_objSWInit As clsSWInit, ByRef r_colCustomMergeFields As Collection)
    Public Delegate Sub ReCalcEventHandler(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByVal strActivity As String)
    Public Delegate Sub SWGotFocusEventHandler(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByVal strActivity As String)
    Public Delegate Sub SpinChangeEventHandler(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByVal blnSpinUp As Boolean)
    ''' <summary>
    ''' Clearing r_blnContinueWithUnload keeps the control loaded.
    ''' </summary>
    Public Delegate Sub UnLoadEventHandler(ByVal v_lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithUnload As Boolean)
    ''' <summary>
    ''' bolCheckAll separates whole-record validation from a check of the single column named; the
    ''' handler reports the outcome through bolValid.
    ''' </summary>
    Public Delegate Sub ValidInputEventHandler(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)
#End Region

    ''' <summary>
    ''' The explicit values 0 and 1 keep the enum usable wherever a stored integer flag is read.
    ''' </summary>
    Public Enum HourFormatType As Integer
        Format12Hour = 0
        Format24Hour = 1
    End Enum

End Class
