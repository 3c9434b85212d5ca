''' <summary>
''' Wraps ctlReference1 in a form. The caller sets the public fields and objParent, then calls Init,
''' which copies those fields into the control, runs InitReference and sizes the form. CommandExit
''' closes the form, and every other handler for the control passes its arguments on to the matching
''' Wrap method of objParent. objParent must therefore be assigned before the control raises any
''' event. ByRef arguments stay ByRef through that call, so values the parent assigns reach the
''' control. FormClosing lets the control keep the form open; when it agrees, the control's SysRowID
''' is copied back so the caller can read it after the form is gone.
''' </summary>
Public Class frmRefModal

    '**************************************************************************************
    '                   This file is for backward compatibility only!!!
    '**************************************************************************************

    'copies of ctlReference variables (self-explanatory)
    Public objParent As ctlReference
    Public TableNumber As Long
    Public Default2New As Boolean
    Public Default2Replicate As Boolean
    Public HelpFile As String
    Public objNewDefaults As DefFields
    Public SilentCount As Boolean
    Public SilentSort As Boolean
    ''' <summary>
    ''' This is an Object so it can hold the empty-string default set in New. Init forwards it only
    ''' when it is not blank, and FormClosing overwrites it with the control's row id once a close
    ''' is allowed.
    ''' </summary>
    Public SysRowID As Object
    Public ViewOnly As Boolean
    Public intDBType As Integer
    Public InitDir As String
    Public WhereClause As String
    Public WildChar As String   'NEW 2/21/06
    Public HideAdd As Boolean
    Public HideReplicate As Boolean
    Public HideDelete As Boolean
    Public HidePrint As Boolean
    Public MaxRows As Long
    Public UseQueryBuilder As Boolean
    Public UseLetters As Boolean
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public UseSWFields As Boolean
    Public QBLevelToShow As ValvoTo.CommonQuery.LevelType
    Public MyIcon As System.Drawing.Icon
    Public MailUserName As String
    Public MailPassword As String
    Public MailLogonUI As Boolean
    Public MailToCol_ID As Long
    Public Flags As String
    Public CustomTabs As String

    ''' <summary>
    ''' These four are optional position and size overrides applied at the very end of Init. Only
    ''' values above zero take effect, so zero (the default from New) means keep what Init computed,
    ''' and a Top or Left of exactly 0 cannot be forced through them.
    ''' </summary>
    Public NewTop As Long
    Public NewLeft As Long
    Public NewWidth As Long
    Public NewHeight As Long

    Public FirstName As String
    Public LastName As String
    Public StationID As String

    Public ExitLeft As Boolean

    ''' <summary>
    ''' The designer setup runs first so that ctlReference1 exists before anything touches it; the
    ''' assignments after it give explicit starting values to fields that Init tests.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        Default2New = False
        ViewOnly = False
        ' An empty string here makes Init's blank check skip the SysRowID assignment, so the
        ' control keeps whatever row id it already has.
        SysRowID = ""
        WhereClause = ""

        NewTop = 0
        NewLeft = 0
        NewHeight = 0
        NewWidth = 0
    End Sub

    Private Sub frmRefModal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The form's key code and event args are handed to the control's HotKeys, with Nothing as
        ' the third argument.
        ctlReference1.HotKeys(e.KeyCode, e, Nothing)
    End Sub

    ''' <summary>
    ''' Must be called explicitly once the public fields and objParent are set. Nothing in this form
    ''' calls it, and Load only calls ResizeControl, so without Init the control never receives
    ''' these settings or runs InitReference.
    ''' </summary>
    Public Sub Init()

        ' The icon comes from the caller through MyIcon; if it was never set, the form gets
        ' whatever Nothing means for Form.Icon.
        Me.Icon = MyIcon

        With ctlReference1
            .Top = 0 'or in designer
            .Left = 0

            .objSWCommonDB = objSWCommonDB
            .objQBCommonDB = objQBCommonDB
            .intDBType = intDBType
            .objRefCommonDB = objRefCommonDB

            .Default2New = Default2New
            .Default2Replicate = Default2Replicate
            .HelpFile = HelpFile
            .objNewDefaults = objNewDefaults
            ' Only a non-blank row id is forwarded. With the default set in New, the control's own
            ' SysRowID is left untouched.
            If Trim(SysRowID) <> "" Then
                .SysRowID = SysRowID
            End If
            .ViewOnly = ViewOnly
            .WhereClause = WhereClause

            .ExitLeft = ExitLeft

            .UseQueryBuilder = UseQueryBuilder
            .UseLetters = UseLetters

            .InitDir = InitDir

            .HideAdd = HideAdd
            .HideReplicate = HideReplicate
            .HideDelete = HideDelete
            .HidePrint = HidePrint

            .MaxRows = MaxRows

            .UseSWFields = UseSWFields
            .SilentCount = SilentCount
            .SilentSort = SilentSort
            .Flags = Flags

            .CustomTabs = CustomTabs 'OK - 2/13/2015

            .StationID = StationID
            .FirstName = FirstName
            .LastName = LastName

            .MailLogonUI = MailLogonUI
            .MailPassword = MailPassword
            .MailToCol_ID = MailToCol_ID
            .MailUserName = MailUserName

            .TableNumber = TableNumber

            ' All settings are assigned before InitReference is called, and the form size on the
            ' next line is read only after it has run.
            .InitReference()

            ' Keeps the form's current Left and Top and sizes it to the control's computed width
            ' and height plus the border allowances. For example, CalcWidth 600 and
            ' BordersHorizontal 16 give a form 616 wide.
            Me.SetBounds(Me.Left, Me.Top, .CalcWidth + .BordersHorizontal, .CalcHeight + .BordersVertical)

        End With

        ' The caller's overrides are applied last, so they win over the computed bounds. For
        ' example, NewWidth 800 replaces the 616 above, while NewHeight 0 leaves the computed
        ' height in place.
        If NewTop > 0 Then
            Me.Top = NewTop
        End If
        If NewLeft > 0 Then
            Me.Left = NewLeft
        End If
        If NewWidth > 0 Then
            Me.Width = NewWidth
        End If
        If NewHeight > 0 Then
            Me.Height = NewHeight
        End If

    End Sub


    ''' <summary>
    ''' From here on, each handler forwards the control's event unchanged to the same-named Wrap
    ''' method on objParent (WrapUnload for UnLoad). What actually happens is decided there, and an
    ''' unassigned objParent fails on the first such event.
    ''' </summary>
    Private Sub ctlReference1_AfterLetterAdd(v_lngTableNumber As Long, v_lngLetterID As Long, v_strRowID As String) Handles ctlReference1.AfterLetterAdd
        objParent.WrapAfterLetterAdd(v_lngTableNumber, v_lngLetterID, v_strRowID)
    End Sub

    ''' <summary>
    ''' r_objSW and r_blnContinueWithEdit are ByRef both in the event and in the call, so a value
    ''' the parent assigns is seen by the control after the event returns.
    ''' </summary>
    Private Sub ctlReference1_BeforeEdit(lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithEdit As Boolean) Handles ctlReference1.BeforeEdit
        objParent.WrapBeforeEdit(lngTableNumber, r_objSW, r_blnContinueWithEdit)
    End Sub

    Private Sub ctlReference1_BeforeNew(lngTableNumber As Long, ByRef r_objSW As clsSW, v_blnReplicate As Boolean) Handles ctlReference1.BeforeNew
        objParent.WrapBeforeNew(lngTableNumber, r_objSW, v_blnReplicate)
    End Sub

    Private Sub ctlReference1_ButtonClick(lngTableNumber As Long, strColumnName As String, ByRef r_objSW As clsSW) Handles ctlReference1.ButtonClick
        objParent.WrapButtonClick(lngTableNumber, strColumnName, r_objSW)
    End Sub

    ''' <summary>
    ''' r_arrFieldProp is a ByRef Object, so the parent may replace the whole value, not only change
    ''' what it holds.
    ''' </summary>
    Private Sub ctlReference1_ChangeBaseProperties(v_lngTableNumber As Long, ByRef r_arrFieldProp As Object, v_blnFields As Boolean, v_blnGrids As Boolean) Handles ctlReference1.ChangeBaseProperties
        objParent.WrapChangeBaseProperties(v_lngTableNumber, r_arrFieldProp, v_blnFields, v_blnGrids)
    End Sub

    Private Sub ctlReference1_CheckForAddOnTheFly(v_lngTableNumber As Long, ByRef OK2Add As Boolean) Handles ctlReference1.CheckForAddOnTheFly
        objParent.WrapCheckForAddOnTheFly(v_lngTableNumber, OK2Add)
    End Sub

    ''' <summary>
    ''' Both flags travel by reference, so the parent's answers about lookup and read-only reach the
    ''' control.
    ''' </summary>
    Private Sub ctlReference1_CheckForLookup(v_lngTableNumber As Long, ByRef OK2ForLookup As Boolean, ByRef r_blnReadOnly As Boolean) Handles ctlReference1.CheckForLookup
        objParent.WrapCheckForLookup(v_lngTableNumber, OK2ForLookup, r_blnReadOnly)
    End Sub

    ''' <summary>
    ''' Me.Close goes through frmRefModal_FormClosing, so the control's OK2Exit can still keep the
    ''' form open.
    ''' </summary>
    Private Sub ctlReference1_CommandExit() Handles ctlReference1.CommandExit
        Me.Close()
    End Sub

    ''' <summary>
    ''' arrSearch is ByRef, so a search set up by the parent comes back to the control.
    ''' </summary>
    Private Sub ctlReference1_DefaultSearch(lngTableNumber As Long, ByRef arrSearch As Object) Handles ctlReference1.DefaultSearch
        objParent.WrapDefaultSearch(lngTableNumber, arrSearch)
    End Sub

    Private Sub ctlReference1_ExtraButtonClick(lngTableNumber As Long, strFieldKey As String, strFieldKeyType As String, varValue As Object, r_objSW As clsSW) Handles ctlReference1.ExtraButtonClick
        objParent.WrapExtraButtonClick(lngTableNumber, strFieldKey, strFieldKeyType, varValue, r_objSW)
    End Sub

    Private Sub ctlReference1_FillingOfGrid(v_lngTableNumber As Long, v_strGridName As String, v_strFieldName As String, ByRef r_objRow As Object, ByRef r_varValue As Object) Handles ctlReference1.FillingOfGrid
        objParent.WrapFillingOfGrid(v_lngTableNumber, v_strGridName, v_strFieldName, r_objRow, r_varValue)
    End Sub

    Private Sub ctlReference1_FillUDFGrid(v_lngTableNumber As Long, v_strGridName As String, ByRef r_objSW As clsSW, ByRef r_arrdata As Object) Handles ctlReference1.FillUDFGrid
        objParent.WrapFillUDFGrid(v_lngTableNumber, v_strGridName, r_objSW, r_arrdata)
    End Sub

    ''' <summary>
    ''' bolOK2Delete is ByRef even after the delete, so the parent's assignment still flows back to
    ''' the control.
    ''' </summary>
    Private Sub ctlReference1_JustAfterDelete(lngTableNumber As Long, strFieldKey As String, strKey As String, ByRef bolOK2Delete As Boolean, v_lngParentTableNumber As Long) Handles ctlReference1.JustAfterDelete
        objParent.WrapJustAfterDelete(lngTableNumber, strFieldKey, strKey, bolOK2Delete, v_lngParentTableNumber)
    End Sub

    Private Sub ctlReference1_JustAfterSave(lngTableNumber As Long, ByRef r_objSW As clsSW, strActivity As String) Handles ctlReference1.JustAfterSave
        objParent.WrapJustAfterSave(lngTableNumber, r_objSW, strActivity)
    End Sub

    Private Sub ctlReference1_JustBeforeCancel(lngTableNumber As Long, ByRef r_objSW As clsSW, strActivity As String) Handles ctlReference1.JustBeforeCancel
        objParent.WrapJustBeforeCancel(lngTableNumber, r_objSW, strActivity)
    End Sub

    Private Sub ctlReference1_JustBeforeDelete(lngTableNumber As Long, strFieldKey As String, strKey As String, ByRef bolOK2Delete As Boolean, v_lngParentTableNumber As Long) Handles ctlReference1.JustBeforeDelete
        objParent.WrapJustBeforeDelete(lngTableNumber, strFieldKey, strKey, bolOK2Delete, v_lngParentTableNumber)
    End Sub

    Private Sub ctlReference1_JustBeforeImportOfEachRecord(lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithImportOfThisRecord As Boolean) Handles ctlReference1.JustBeforeImportOfEachRecord
        objParent.WrapJustBeforeImportOfEachRecord(lngTableNumber, r_objSW, r_blnContinueWithImportOfThisRecord)
    End Sub

    Private Sub ctlReference1_JustBeforeLetterMerge(v_lngTableNumber As Long, v_lngLetterID As Long, v_strRowID As String, v_strLetterSubject As String, v_strLetterBody As String, v_blnEMail As Boolean, v_blnPrint As Boolean, v_blnFirstTime As Boolean) Handles ctlReference1.JustBeforeLetterMerge
        objParent.WrapJustBeforeLetterMerge(v_lngTableNumber, v_lngLetterID, v_strRowID, v_strLetterSubject, v_strLetterBody, v_blnEMail, v_blnPrint, v_blnFirstTime)
    End Sub

    ''' <summary>
    ''' r_blnLock is ByRef, so the parent can change the lock decision the control receives.
    ''' </summary>
    Private Sub ctlReference1_JustBeforeLock(lngTableNumber As Long, ByRef r_objSW As clsSW, strActivity As String, ByRef r_blnLock As Boolean) Handles ctlReference1.JustBeforeLock
        objParent.WrapJustBeforeLock(lngTableNumber, r_objSW, strActivity, r_blnLock)
    End Sub

    Private Sub ctlReference1_JustBeforeMerge(lngTableNumber As Long, strFieldKey As String, strKey As String, OriginalValue As Object, NewValue As Object, ByRef OK2Merge As Boolean) Handles ctlReference1.JustBeforeMerge
        objParent.WrapJustBeforeMerge(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)
    End Sub

    Private Sub ctlReference1_JustBeforeReplace(lngTableNumber As Long, strFieldKey As String, strKey As String, OriginalValue As Object, NewValue As Object, ByRef OK2Merge As Boolean) Handles ctlReference1.JustBeforeReplace
        objParent.WrapJustBeforeReplace(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)
    End Sub

    Private Sub ctlReference1_JustBeforeSave(lngTableNumber As Long, ByRef r_objSW As clsSW, strActivity As String) Handles ctlReference1.JustBeforeSave
        objParent.WrapJustBeforeSave(lngTableNumber, r_objSW, strActivity)
    End Sub

    ''' <summary>
    ''' All five arguments are ByRef, which lets the parent change even the table number, defaults
    ''' and title the control works with.
    ''' </summary>
    Private Sub ctlReference1_Load(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As DefFields, ByRef r_Title As String, ByRef r_objSWInit As clsSWInit, ByRef r_colCustomMergeFields As Collection) Handles ctlReference1.Load
        objParent.WrapLoad(r_lngTableNumber, r_objNewDefaults, r_Title, r_objSWInit, r_colCustomMergeFields)
    End Sub

    Private Sub ctlReference1_LoadAfterInit(lngTableNumber As Long, ByRef r_objSW As clsSW) Handles ctlReference1.LoadAfterInit
        objParent.WrapLoadAfterInit(lngTableNumber, r_objSW)
    End Sub

    Private Sub ctlReference1_ReCalc(lngTableNumber As Long, bolCheckAll As Boolean, strColumnName As String, ByRef r_objSW As clsSW, strActivity As String) Handles ctlReference1.ReCalc
        objParent.WrapReCalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)
    End Sub

    Private Sub ctlReference1_SpinChange(lngTableNumber As Long, strColumnName As String, ByRef r_objSW As clsSW, blnSpinUp As Boolean) Handles ctlReference1.SpinChange
        objParent.WrapSpinChange(lngTableNumber, strColumnName, r_objSW, blnSpinUp)
    End Sub

    Private Sub ctlReference1_SWGotFocus(lngTableNumber As Long, strColumnName As String, ByRef r_objSW As clsSW, strActivity As String) Handles ctlReference1.SWGotFocus
        objParent.WrapSWGotFocus(lngTableNumber, strColumnName, r_objSW, strActivity)
    End Sub

    ''' <summary>
    ''' r_blnContinueWithUnload is passed back by reference, so the parent's answer reaches the
    ''' control.
    ''' </summary>
    Private Sub ctlReference1_UnLoad(v_lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_blnContinueWithUnload As Boolean) Handles ctlReference1.UnLoad
        objParent.WrapUnload(v_lngTableNumber, r_objSW, r_blnContinueWithUnload)
    End Sub

    ''' <summary>
    ''' bolValid is ByRef, so the parent's verdict on the input is what the control gets back.
    ''' </summary>
    Private Sub ctlReference1_ValidInput(lngTableNumber As Long, bolCheckAll As Boolean, strColumnName As String, ByRef r_objSW As clsSW, ByRef bolValid As Boolean, strActivity As String) Handles ctlReference1.ValidInput
        objParent.WrapValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)
    End Sub

    ''' <summary>
    ''' OK2Exit(True) decides whether the form may close. A False result cancels the close and
    ''' leaves SysRowID unchanged.
    ''' </summary>
    Private Sub frmRefModal_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not ctlReference1.OK2Exit(True) Then
            e.Cancel = True
        Else
            ' The control's current row id is captured only on an allowed close, so the caller
            ' reads it from this field after the form has closed.
            SysRowID = ctlReference1.SysRowID
        End If
    End Sub

    Private Sub frmRefModal_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' Runs on every size change, including the one Init makes through SetBounds, and keeps the
        ' control at 0,0 filling the form's outer size.
        ctlReference1.SetBounds(0, 0, Me.Width, Me.Height)
    End Sub

    Private Sub frmRefModal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' When the form loads, the control is asked to lay itself out with both arguments 0.
        ctlReference1.ResizeControl(0, 0)
    End Sub
End Class
