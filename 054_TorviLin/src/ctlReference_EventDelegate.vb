' Declares the delegate signatures for this partial UserControl's events, plus a 12/24-hour format
' enumeration. Every delegate except CommandExitEventHandler takes a table number as its first
' parameter. Parameters passed ByRef act as outputs: a handler can overwrite them, and the code
' that invoked the delegate sees the new value once the call returns. This is how the Boolean
' flags are handed back, along with replaced objects and filled arrays. ByVal parameters only
' carry information into the handler.
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Because r_objSW is ByRef, a handler can replace the object reference itself, not only change
    ''' its members.
    ''' </summary>
    Public Delegate Sub ButtonClickEventHandler(lngTableNumber As Long, _
                                         strColumnName As String, _
                                         ByRef r_objSW As clsSW)
    Public Delegate Sub JustAfterSaveEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW, _
                                                  strActivity As String)

    Public Delegate Sub JustBeforeSaveEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW, _
                                                   strActivity As String)

    Public Delegate Sub LoadAfterInitEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW)

    ''' <summary>
    ''' Every parameter here is ByRef, so a handler can supply all five values back to the caller:
    ''' the table number, defaults, title, init object and merge-field collection.
    ''' </summary>
    Public Delegate Sub LoadEventHandler(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As DefFields, _
                                         ByRef r_Title As String, ByRef r_objSWInit As clsSWInit, _
                                         ByRef r_colCustomMergeFields As Collection)

    ''' <summary>
    ''' bolOK2Delete is the only ByRef parameter, so it is the one value a handler can return.
    ''' JustAfterDeleteEventHandler has an identical signature.
    ''' </summary>
    Public Delegate Sub JustBeforeDeleteEventHandler(lngTableNumber As Long, strFieldKey As String, strKey As String, _
                                                     ByRef bolOK2Delete As Boolean, _
                                                     v_lngParentTableNumber As Long)
    Public Delegate Sub JustAfterDeleteEventHandler(lngTableNumber As Long, strFieldKey As String, strKey As String, _
                                                    ByRef bolOK2Delete As Boolean, _
                                                    v_lngParentTableNumber As Long)

    Public Delegate Sub ReCalcEventHandler(lngTableNumber As Long, bolCheckAll As Boolean, _
                                           strColumnName As String, ByRef r_objSW As clsSW, _
                                           strActivity As String)

    ''' <summary>
    ''' Despite its prefix, r_objSW is passed ByVal here. Member changes are seen by the caller, but
    ''' assigning a new object inside the handler is not.
    ''' </summary>
    Public Delegate Sub ExtraButtonClickEventHandler(lngTableNumber As Long, _
                                                     strFieldKey As String, _
                                                     strFieldKeyType As String, _
                                                     varValue As Object, _
                                                     r_objSW As clsSW)
    ''' <summary>
    ''' The caller sees whatever the handler leaves in r_blnContinueWithUnload.
    ''' BeforeEditEventHandler and JustBeforeLockEventHandler return their Boolean the same way.
    ''' </summary>
    Public Delegate Sub UnLoadEventHandler(v_lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithUnload As Boolean)

    Public Delegate Sub CommandExitEventHandler()

    ''' <summary>
    ''' bolValid is the ByRef result, while bolCheckAll and strColumnName only describe the request.
    ''' </summary>
    Public Delegate Sub ValidInputEventHandler(lngTableNumber As Long, bolCheckAll As Boolean, strColumnName As String, _
                                               ByRef r_objSW As clsSW, ByRef bolValid As Boolean, strActivity As String)


    Public Delegate Sub BeforeNewEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW, v_blnReplicate As Boolean)

    Public Delegate Sub BeforeEditEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithEdit As Boolean)

    Public Delegate Sub SWGotFocusEventHandler(lngTableNumber As Long, strColumnName As String, _
                                               ByRef r_objSW As clsSW, strActivity As String)

    Public Delegate Sub JustBeforeLockEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW, _
                                                   strActivity As String, ByRef r_blnLock As Boolean)

    Public Delegate Sub SpinChangeEventHandler(lngTableNumber As Long, strColumnName As String, _
                                               ByRef r_objSW As clsSW, blnSpinUp As Boolean)

    ''' <summary>
    ''' A handler can set two flags here, OK2ForLookup and r_blnReadOnly, in a single call.
    ''' </summary>
    Public Delegate Sub CheckForLookupEventHandler(v_lngTableNumber As Long, ByRef OK2ForLookup As Boolean, ByRef r_blnReadOnly As Boolean)

    ''' <summary>
    ''' arrSearch is a ByRef Object, so a handler may assign any object to it, and the caller must
    ''' handle it late-bound.
    ''' </summary>
    Public Delegate Sub DefaultSearchEventHandler(lngTableNumber As Long, ByRef arrSearch As Object)

    Public Delegate Sub CheckForAddOnTheFlyEventHandler(v_lngTableNumber As Long, ByRef OK2Add As Boolean)
    ''' <summary>
    ''' All parameters are ByVal, so handlers of this event can return nothing through the
    ''' signature.
    ''' </summary>
    Public Delegate Sub AfterLetterAddEventHandler(v_lngTableNumber As Long, v_lngLetterID As Long, v_strRowID As String)
    Public Delegate Sub ChangeBasePropertiesEventHandler(v_lngTableNumber As Long, ByRef r_arrFieldProp As Object, v_blnFields As Boolean, v_blnGrids As Boolean)


    ''' <summary>
    ''' A handler can replace both the grid item and the value written for v_strFieldName.
    ''' </summary>
    Public Delegate Sub FillingOfGridEventHandler(v_lngTableNumber As Long, v_strGridName As String, v_strFieldName As String, _
                                                   ByRef r_objItem As Object, ByRef r_varValue As Object)
    ''' <summary>
    ''' Like AfterLetterAddEventHandler, this is a ByVal-only signature that notifies the handler
    ''' without taking back a result.
    ''' </summary>
    Public Delegate Sub JustBeforeLetterMergeEventHandler(v_lngTableNumber As Long, v_lngLetterID As Long, v_strRowID As String, _
                                                          v_strLetterSubject As String, v_strLetterBody As String, v_blnEMail As Boolean, v_blnPrint As Boolean, _
                                                          v_blnFirstTime As Boolean)

    Public Delegate Sub JustBeforeImportOfEachRecordEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW, _
                                                                 ByRef r_blnContinueWithImportOfThisRecord As Boolean)

    ''' <summary>
    ''' JustBeforeReplaceEventHandler on the next line has the same signature, including the ByRef
    ''' OK2Merge flag.
    ''' </summary>
    Public Delegate Sub JustBeforeMergeEventHandler(lngTableNumber As Long, strFieldKey As String, strKey As String, OriginalValue As Object, NewValue As Object, ByRef OK2Merge As Boolean)
    Public Delegate Sub JustBeforeReplaceEventHandler(lngTableNumber As Long, strFieldKey As String, strKey As String, OriginalValue As Object, NewValue As Object, ByRef OK2Merge As Boolean)
    Public Delegate Sub JustBeforeCancelEventHandler(lngTableNumber As Long, ByRef r_objSW As clsSW, strActivity As String)

    ''' <summary>
    ''' r_arrdata is ByRef, so a handler can assign a whole new array or object for the caller to
    ''' use.
    ''' </summary>
    Public Delegate Sub FillUDFGridEventHandler(v_lngTableNumber As Long, v_strGridName As String, ByRef r_objSW As clsSW, _
                                                ByRef r_arrdata As Object)


    ''' <summary>
    ''' The members have explicit values 0 and 1, so the enum can be stored or compared as an
    ''' integer.
    ''' </summary>
    Public Enum HourFormatType
        Format12Hour = 0
        Format24Hour = 1
    End Enum
End Class
