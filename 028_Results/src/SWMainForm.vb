' Hosts the ctlSWRefMain reference control in a form and connects it to the SWResults routines.
' Callers set the public fields and then call Init, which copies them into the control, builds the
' combined where clause, runs InitReference and sizes the form to the result. After that the
' control raises events, and most handlers pass them straight to SWResults. The form itself
' handles link and unlink picks (it stores SelectedRecord and closes), the security table check on
' unload, and recurring activities. For activities, EditRecurrence and m_clsRecurrence carry state
' across BeforeEdit, ButtonClick, ReCalc, ValidInput, JustAfterSave and JustBeforeCancel.
' FormClosed releases the database layers and clears the mail globals.
Partial Friend Class SWMainForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Given to the control as objCommonDB and also queried directly by ExtraButtonClick and
	''' ValidSWTables. FormClosed sets it to Nothing, so neither of those can run after the form
	''' closes.
	''' </summary>
	Public CommonDB As CommonDBLayer.clsCommonDBLayer
	''' <summary>
	''' Given to the control as objRefCommonDB and released in FormClosed.
	''' </summary>
	Public RefCommonDB As CommonDBLayer.clsCommonDBLayer
	Public MaxRows As Integer
	''' <summary>
	''' Created on demand by the recurring button, or by JustAfterSave when the saved activity has a
	''' RecurrenceID. Dropped after every activity save, on cancel, and when the setup screen
	''' returns an action other than 1.
	''' </summary>
	Private m_clsRecurrence As RecurringAppointmentsSetup
    ''' <summary>
    ''' Set True after an activity save, and set on cancel only when the cancelled activity was an
    ''' ADD.
    ''' </summary>
    Private m_blnExitAfterReCalc As Boolean
    Private m_intContent As Short
    ''' <summary>
    ''' Extra filter from the caller. Init wraps it in parentheses and ANDs it with the table's
    ''' initial clause, changing this field in place.
    ''' </summary>
    Public WhereClause As String
    ''' <summary>
    ''' True when the user chose to work on the whole recurring series, either prompt answer 1 in
    ''' BeforeEdit or setup action 1. ValidInput clears RecurrenceID on save when this is False.
    ''' </summary>
    Public EditRecurrence As Boolean
    Public HideDelete As Boolean
    Public HideAdd As Boolean
    Public AllowMove As Boolean
    Public ViewOnly As Boolean
    Public FormOnly As Boolean
    Public UseSWFields As Boolean
    Public UseQueryBuilder As Boolean
    Public NewCaption As String
    Public TableNumber As Integer
    Public ForceAddInFormOnly As Boolean
    Public FormKeyword As String
    ''' <summary>
    ''' Value handed back to the caller when the form closes after a link, unlink, extra button or
    ''' save. Its type follows the table's key: an ID number, or a code string. Unlink gives 0 or
    ''' "".
    ''' </summary>
    Public SelectedRecord As Object
    ''' <summary>
    ''' Passed to the control only if set before Init. CommandExit copies the control's current
    ''' value back here.
    ''' </summary>
    Public SysRowID As Object
    Public Default2New As Boolean
    Public Default2Search As Boolean
    Public Default2Replicate As Boolean
    Public Default2AdvSearch As Boolean
    Public Default2AdvSearchName As String
    ''' <summary>
    ''' Passed to SWResults.SWLoad each time the control raises Load.
    ''' </summary>
    Public MainWhere As SWResults.MainWhereType
    ''' <summary>
    ''' Default field values for new records, given to the control as objNewDefaults.
    ''' </summary>
    Public NewDefaults As TorviLin.DefFields = New TorviLin.DefFields()
    Public NewTop As Integer
    Public NewLeft As Integer
    Public NewHeight As Integer
    Public NewWidth As Integer


    ''' <summary>
    ''' Must be called after the public fields are set and before the form is shown. If the control
    ''' sets UnloadForm during InitReference, the form is shrunk to nothing and the Activated or
    ''' Enter handler closes it.
    ''' </summary>
    Public Sub Init()
        Dim v_strMainWhere As String
        'Finish the screens initialization.
        Try
            'Inform user of progress
            MainForm.StatusBarMessage = "Loading..."
            ' The Try has no Catch, so an exception still reaches the caller. The Finally block
            ' restores the cursor and status text either way.
            Cursor.Current = Cursors.WaitCursor
            ' Clears the mail-merge globals when the screen opens, and FormClosed clears them
            ' again on exit.
            LastContactType = ""
            G_blnUseMailData = False
            G_arrMailData = Nothing

            With Me.ctlSWRefMain
                .Top = 0
                .Left = 0


                .intDBType = Sys.DB_Type
                .objCommonDB = CommonDB
                .objRefCommonDB = RefCommonDB
                .AllowMove = AllowMove
                .ViewOnly = ViewOnly
                .FormOnly = FormOnly
                .UseSWFields = UseSWFields
                .MaxRows = MaxRows
                .Default2New = Default2New
                .Default2Replicate = Default2Replicate
                .Default2Search = Default2Search
                .Default2AdvSearchName = Default2AdvSearchName
                .Default2AdvSearch = Default2AdvSearch
                .HelpFile = Sys.Configuration.HelpFile
                .HideAdd = HideAdd
                .ForceAddInFormOnly = ForceAddInFormOnly
                .HideDelete = HideDelete
                .UseQueryBuilder = UseQueryBuilder


                ' The spell checker and thesaurus are on with either the options pack or the
                ' spell-check licence. Word support needs the options pack or the Word licence.
                .UseSpellChecker = (Sys.LIC_OptionsPack = True Or Sys.LIC_SpellCheck = True)
                .UseThesaurus = (Sys.LIC_OptionsPack = True Or Sys.LIC_SpellCheck = True)
                .MSWordSupport = (Sys.LIC_OptionsPack = True Or Sys.LIC_MSWord_Support = True)
                .InitDir = Sys.Configuration.DocumentsDirectory
                .CustomDictDir = Sys.Dir_EXE

                .MailUserName = Sys.Configuration.MailUserName
                .MailPassword = Sys.Configuration.MailPassWord
                ' Only a configuration value of exactly "Y" turns on the mail logon UI.
                .MailLogonUI = (Sys.Configuration.MailLogonUI = "Y")
                .MailToCol_ID = 61

                .QBLevelToShow = ValvoTo.CommonQuery.LevelType.Advanced
                .SilentCount = True
                .SilentSort = True
                .UseWhereForJoins = False

                ' When no SysRowID was given, the control keeps its own value.
                If Not IsNothing(SysRowID) Then .SysRowID = SysRowID

                ' The parentheses keep an OR inside either clause from binding to the AND added
                ' below. Example: caller "A=1 OR B=2" with initial "C=3" gives "( C=3 ) AND ( A=1
                ' OR B=2 )". Calling Init again would wrap this field a second time.
                If Len(Trim(WhereClause)) > 0 Then WhereClause = "( " & WhereClause & " )"
                v_strMainWhere = SWResults.SetInitialWhereClause(TableNumber)
                If Len(Trim(v_strMainWhere)) > 0 Then v_strMainWhere = "( " & v_strMainWhere & " )"

                ' If the caller's clause is blank, the initial clause is used, even when it is
                ' also blank. If the initial clause is blank, the caller's clause is used. If both
                ' are present, they are joined with AND, initial clause first.
                If Len(Trim(WhereClause)) = 0 Then
                    .WhereClause = v_strMainWhere
                ElseIf Len(Trim(v_strMainWhere)) = 0 Then
                    .WhereClause = WhereClause
                Else
                    .WhereClause = v_strMainWhere & " AND " & WhereClause
                End If
                ' In form-only mode the maximize box is turned off; it is never turned back on
                ' here.
                If .FormOnly = True Then
                    Me.MaximizeBox = False
                End If

                ' The payments table always hides delete, whatever HideDelete the caller set.
                Select Case TableNumber
                    Case G_con_intTablePayments
                        .HideDelete = True
                End Select

                ' The QUICK_LOOKUP keyword turns the query builder off even when Initialize
                ' enabled it.
                If FormKeyword = "QUICK_LOOKUP" Then
                    .UseQueryBuilder = False
                End If

                .StationID = Security.ProperUserID
                .FirstName = Security.FirstName
                .LastName = Security.LastName
                .DPSOptionsPack = Sys.LIC_OptionsPack
                .objNewDefaults = Me.NewDefaults


                If isZalveMex = True Then
                    ctlSWRefMain.CustomHiddenFlags = "FA"
                Else
                    ctlSWRefMain.CustomHiddenFlags = "FULL"
                End If

                ' Set right before InitReference, which builds the screen from every property
                ' assigned above.
                .TableNumber = TableNumber
                .InitReference() 'Run the reference screen.

                ' The control asked to unload during set-up. The form is shrunk to zero size and
                ' the sub exits, and the Finally block still runs.
                If ctlSWRefMain.UnloadForm = True Then
                    Me.Height = 0
                    Me.Width = 0
                    Exit Sub
                End If

                ' Keeps the current position and sizes the form to the control's calculated
                ' content size plus its border allowances.
                Me.SetBounds(Me.Left, Me.Top, .CalcWidth + .BordersHorizontal, .CalcHeight + .BordersVertical)
            End With

            ' A caption is applied only if one was given. ReCalc may replace it later for contact
            ' tables.
            If Len(NewCaption) > 0 Then
                Me.Text = NewCaption
            End If

        Finally
            Cursor.Current = Cursors.Default
            MainForm.StatusBarMessage = "Ready"
        End Try

    End Sub
    Private Sub ctlSWRefMain_AfterLetterAdd(ByVal v_lngTableNumber As Integer, ByVal v_lngLetterID As Integer, ByVal v_strRowID As String) Handles ctlSWRefMain.AfterLetterAdd
        Call SWResults.AddLetterToDocuments(v_lngTableNumber, v_lngLetterID, v_strRowID)
    End Sub
    ''' <summary>
    ''' For the activity tables, including table 90, a record that belongs to a recurrence prompts
    ''' once. Answer -1 cancels the edit. Answer 1 edits the series. Answer 0 clears RecurrenceID so
    ''' this occurrence is detached. Any other answer keeps RecurrenceID but disables the recurring
    ''' button.
    ''' </summary>
    Private Sub ctlSWRefMain_BeforeEdit(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByRef r_blnContinueWithEdit As Boolean) Handles ctlSWRefMain.BeforeEdit
        Dim v_intAnswer As Short
        If v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = 90 Or v_lngTableNumber = G_con_intTableActivityServices Then
            'check for recurrence entries.....
            If r_objSW.Fields("RecurrenceID").Value > 0 Then
                ' The series choice was already made earlier in this form, so the prompt is not
                ' shown again.
                If EditRecurrence = True Then
                    Exit Sub 'already asked the questions....lets not ask twice.
                Else
                    v_intAnswer = SWResults.RecurrencePrompt(CInt(r_objSW.Fields("ActivityID").Value), True)
                    If v_intAnswer = -1 Then
                        r_blnContinueWithEdit = False
                        Exit Sub
                    Else
                        ' Any answer other than 1 leaves EditRecurrence False, and ValidInput will
                        ' then clear RecurrenceID on save.
                        EditRecurrence = (v_intAnswer = 1)
                        If EditRecurrence = False Then
                            r_objSW.Fields("cmd_recurring").Enabled = False
                            r_objSW.Fields("cmd_recurring").Changed = True
                        End If
                        If v_intAnswer = 0 Then
                            'remove the recurrence entry because they don't wanna change it
                            r_objSW.Fields("RecurrenceID").Value = 0
                            r_objSW.Fields("RecurrenceID").Changed = True
                        End If
                    End If
                    ' Applies the screen layout for the chosen mode, using "EDIT" as the activity.
                    SWResults.RecurrenceScreenFormat(r_objSW, EditRecurrence, "EDIT", FormOnly)
                End If
            End If
        End If
    End Sub
    Private Sub ctlSWRefMain_BeforeNew(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByVal v_blnReplicate As Boolean) Handles ctlSWRefMain.BeforeNew
        Call SWResults.SWBeforeNew(v_lngTableNumber, r_objSW, v_blnReplicate)
    End Sub

    ''' <summary>
    ''' Table 50 stores ZipID in G_lngZipID and closes. Link and unlink buttons on the listed lookup
    ''' tables return a key or blank value through SelectedRecord and close. The activity recurring
    ''' button opens the recurrence setup. Everything else goes to SWResults.SWButtonClick.
    ''' </summary>
    Private Sub ctlSWRefMain_ButtonClick(ByVal v_lngTableNumber As Integer, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW) Handles ctlSWRefMain.ButtonClick

        If (v_lngTableNumber = 50) Then
            G_lngZipID = r_objSW.Fields("ZipID").Value
            Me.Close()
            Exit Sub
        End If

        If ((v_strColumnName = "CMD_LINK") OrElse (v_strColumnName = "CMD_UNLINK")) Then
            Select Case v_lngTableNumber
                Case 37
                    ' IIf evaluates both branches, so the key field is read even on unlink. Unlink
                    ' gives 0 for numeric keys and "" for code keys.
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", CInt(0), r_objSW.Fields("InvoiceID").Value)
                    Me.Close()
                Case 38
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", "", r_objSW.Fields("ReportID").Value)
                    Me.Close()
                Case 39
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", CInt(0), r_objSW.Fields("DocumentID").Value)
                    Me.Close()
                Case 40
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", 0, r_objSW.Fields("AssociateID").Value)
                    Me.Close()
                Case 41
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", 0, r_objSW.Fields("ContactID").Value)
                    Me.Close()
                Case 67
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", CInt(0), r_objSW.Fields("CategoryID").Value)
                    Me.Close()
                Case 84, 85
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", "", r_objSW.Fields("Code").Value)
                    Me.Close()
                Case 155
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", 0, r_objSW.Fields("ActivityID").Value)
                    Me.Close()
                Case 159
                    SelectedRecord = IIf(v_strColumnName = "CMD_UNLINK", "", r_objSW.Fields("ProductCode").Value)
                    Me.Close()
                Case Else
                    ' Link or unlink on a table not listed above is handled by the shared button
                    ' routine without closing the form.
                    Call SWResults.SWButtonClick(Me, v_lngTableNumber, v_strColumnName, r_objSW, Me.Handle.ToInt32)
            End Select
        ElseIf (v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = G_con_intTableActivityServices) Then
            If v_strColumnName = "CMD_RECURRING" Then
                ' A start date with a year before 1900 is treated as not entered, and the setup
                ' screen is not opened.
                If Year(r_objSW.Fields("StartDate").Value) < 1900 Then
                    MsgBox("An Activity Date Is Required", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' The setup object is reused across clicks until a save, a cancel or a non-1
                ' action drops it.
                If m_clsRecurrence Is Nothing Then
                    m_clsRecurrence = New RecurringAppointmentsSetup()
                End If
                m_clsRecurrence.Show(r_objSW)
                ' Action 1 turns on series editing. Any other positive action clears the flag and
                ' drops the object, so JustAfterSave has no pending recurrences unless the record
                ' still has a RecurrenceID. An action of 0 or less leaves the state unchanged.
                If m_clsRecurrence.Action > 0 Then
                    If m_clsRecurrence.Action = 1 Then
                        EditRecurrence = True
                    Else
                        EditRecurrence = False
                        m_clsRecurrence = Nothing
                    End If
                End If
            End If
            ' After the recurring logic, the click is still passed to the shared routine, as are
            ' the other activity buttons.
            Call SWResults.SWButtonClick(Me, v_lngTableNumber, v_strColumnName, r_objSW, Me.Handle.ToInt32)
        Else
            Call SWResults.SWButtonClick(Me, v_lngTableNumber, v_strColumnName, r_objSW, Me.Handle.ToInt32)
        End If

    End Sub


    ''' <summary>
    ''' Handles the control's ChangeBaseProperties event.
    ''' </summary>
    Private Sub ctlSWRefMain_ChangeContainers(ByVal v_lngTableNumber As Integer, ByRef r_arrFieldProp As Object, ByVal v_blnFields As Boolean, ByVal v_blnGrids As Boolean) Handles ctlSWRefMain.ChangeBaseProperties
        Call SWResults.SWChangeContainers(v_lngTableNumber, r_arrFieldProp, v_blnFields, v_blnGrids)
    End Sub
    Private Sub ctlSWRefMain_CheckForAddOnTheFly(ByVal v_lngTableNumber As Integer, ByRef r_OK2Add As Boolean) Handles ctlSWRefMain.CheckForAddOnTheFly
        Call SWResults.SWCheckForAddOnTheFly(v_lngTableNumber, r_OK2Add)
    End Sub
    ''' <summary>
    ''' Nothing is passed to SWCheckForLookup, so the ByRef flags go back exactly as the control
    ''' supplied them.
    ''' </summary>
    Private Sub ctlSWRefMain_CheckForLookup(ByVal v_lngTableNumber As Integer, ByRef r_OK2ForLookup As Boolean, ByRef r_blnReadOnly As Boolean) Handles ctlSWRefMain.CheckForLookup
        Call SWResults.SWCheckForLookup()
    End Sub

    ''' <summary>
    ''' Closing can be cancelled by FormClosing when OK2Exit fails. Any open form other than
    ''' HOMEPAGEFORM and MAINFORM (names compared in upper case) stops the home page from being
    ''' brought forward.
    ''' </summary>
    Private Sub ctlSWRefMain_CommandExit() Handles ctlSWRefMain.CommandExit
        Dim i As Short
        Dim strName As String
        Dim blnHaveHomePage As Boolean
        Dim blnHaveOtherForm As Boolean
        Dim intHomePage As Short

        m_intContent = 0

        Me.Close()

        For i = 0 To Application.OpenForms.Count - 1
            strName = UCase(Application.OpenForms(i).Name)
            Select Case strName
                Case "HOMEPAGEFORM"
                    blnHaveHomePage = True
                    intHomePage = i
                Case "MAINFORM"
                Case Else
                    blnHaveOtherForm = True
            End Select
        Next

        If blnHaveHomePage = True AndAlso blnHaveOtherForm = False Then 'only bring to the front if there's a homepage and no other form.
            ' Ignores any error from BringToFront.
            On Error Resume Next
            Application.OpenForms(intHomePage).BringToFront()
        End If

        ' Leaves SysRowID holding the control's row id as it stands after the close.
        SysRowID = (Me.ctlSWRefMain.SysRowID)
    End Sub

    ''' <summary>
    ''' Table 1 looks up Field1 in SecGroups for the clicked key and opens the security group users
    ''' dialog. Table 38 returns the value and closes. Tables 46 to 48 do nothing.
    ''' </summary>
    Private Sub ctlSWRefMain_ExtraButtonClick(ByVal v_lngTableNumber As Integer, ByVal v_strFieldKey As String, ByVal v_strFieldKeyType As String, ByVal v_varValue As Object, ByVal r_objSW As TorviLin.clsSW) Handles ctlSWRefMain.ExtraButtonClick
        Dim v_strSQL As String
        Dim v_objItem As Object = Nothing

        Select Case v_lngTableNumber
            Case 1
                Using frmSec As New SecurityGroupUsersForm()
                    ' Doubling single quotes keeps the value inside the SQL string literal.
                    ' Appending "" turns Nothing into an empty string. The key column name is
                    ' inserted as given.
                    v_strSQL = "SELECT Field1 FROM SecGroups WHERE " & v_strFieldKey & " = '" & Replace(CStr(v_varValue & ""), "'", "''") & "'"
                    With CommonDB
                        ' The dialog opens only when the query succeeds and returns an item.
                        ' Element (0, 0) is the first column of the first row.
                        If .OpenSQL(v_strSQL, v_objItem, Nothing, False) = True Then
                            If Not IsNothing(v_objItem) Then
                                frmSec.M_objCommonDB = CommonDB
                                frmSec.GroupNbr = SWUtilities.xx_uncrypt(v_objItem(0, 0))
                                frmSec.ShowDialog()
                            End If
                        End If
                    End With
                End Using
            Case 38
                SelectedRecord = v_varValue
                Me.Close()
            Case 46
            Case 48
            Case 47
        End Select
    End Sub

    Private Sub ctlSWRefMain_FillingOfGrid(ByVal v_lngTableNumber As Integer, ByVal v_strGridName As String, ByVal v_strFieldName As String, ByRef r_objItem As Object, ByRef r_varValue As Object) Handles ctlSWRefMain.FillingOfGrid
        Call SWResults.SWFillingOfGrid(v_lngTableNumber, v_strGridName, v_strFieldName, r_objItem, r_varValue)
    End Sub
    Private Sub ctlSWRefMain_FillUDFGrid(ByVal v_lngTableNumber As Integer, ByVal v_strGridName As String, ByRef r_objSW As TorviLin.clsSW, ByRef r_arrdata As Object) Handles ctlSWRefMain.FillUDFGrid
        ' Unlike most forwards, this one also passes the form itself to SWFillUDFGrid.
        Call SWResults.SWFillUDFGrid(v_lngTableNumber, v_strGridName, r_objSW, r_arrdata, Me)
    End Sub

    ''' <summary>
    ''' Runs the shared post-save logic first, then sets SelectedRecord from the saved record's key
    ''' field for the tables listed. For activities it also writes any recurrences.
    ''' </summary>
    Private Sub ctlSWRefMain_JustAfterSave(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String) Handles ctlSWRefMain.JustAfterSave
        Call SWResults.SWJustAfterSave(v_lngTableNumber, r_objSW, v_strActivity, False)

        Select Case (v_lngTableNumber)
            Case G_con_intTableProjects, 71
                SelectedRecord = r_objSW.Fields("Code").Value
            Case G_con_intTableContacts
                SelectedRecord = r_objSW.Fields("ContactID").Value
            Case G_con_intTableContactAssociates
                SelectedRecord = r_objSW.Fields("AssociateID").Value
            Case G_con_intTableDocuments
                SelectedRecord = r_objSW.Fields("DocumentID").Value
            Case G_con_intTableActivities, G_con_intTableActivityServices
                SelectedRecord = r_objSW.Fields("ActivityID").Value
                ' Creates the setup object when the saved activity has a RecurrenceID, so
                ' recurrences are saved even when the button was not used. The And operator
                ' evaluates both sides here.
                If m_clsRecurrence Is Nothing And r_objSW.Fields("RecurrenceID").Value > 0 Then
                    m_clsRecurrence = New RecurringAppointmentsSetup()
                End If
                If Not m_clsRecurrence Is Nothing Then
                    m_clsRecurrence.SaveRecurrences(CInt(r_objSW.Fields("ActivityID").Value), v_strActivity)
                End If
                ' Always dropped after an activity save, so the next record starts without pending
                ' recurrences.
                m_clsRecurrence = Nothing
                ' Open calendar forms are refreshed only when the configuration value is exactly
                ' "Y".
                If Sys.Configuration.UpdateCalendarAfterActivitySave = "Y" Then
                    SWResults.BindAllOpenCalendarForms() 'refresh activity calendar...
                End If


                m_blnExitAfterReCalc = True
        End Select
    End Sub
    ''' <summary>
    ''' Resets the recurrence state for activities and re-enables the recurring button, which
    ''' BeforeEdit may have disabled.
    ''' </summary>
    Private Sub ctlSWRefMain_JustBeforeCancel(ByVal lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByVal strActivity As String) Handles ctlSWRefMain.JustBeforeCancel
        If lngTableNumber = G_con_intTableActivities Or lngTableNumber = G_con_intTableActivityServices Then
            m_clsRecurrence = Nothing
            EditRecurrence = False
            r_objSW.Fields("cmd_recurring").Enabled = True
            r_objSW.Fields("cmd_recurring").Changed = True
            m_blnExitAfterReCalc = (strActivity = "ADD")
        End If
    End Sub

    ''' <summary>
    ''' The parent table number is not passed on to SWJustBeforeDelete.
    ''' </summary>
    Private Sub ctlSWRefMain_JustBeforeDelete(ByVal v_lngTableNumber As Integer, ByVal v_strFieldKey As String, ByVal v_strKey As String, ByRef r_blnOK2Delete As Boolean, ByVal v_lngParentTableNumber As Integer) Handles ctlSWRefMain.JustBeforeDelete
        Call SWResults.SWJustBeforeDelete(v_lngTableNumber, v_strFieldKey, v_strKey, r_blnOK2Delete)
    End Sub
    Private Sub ctlSWRefMain_JustBeforeLetterMerge(ByVal v_lngTableNumber As Integer, ByVal v_lngLetterID As Integer, ByVal v_strRowID As String, ByVal v_strLetterSubject As String, ByVal v_strLetterBody As String, ByVal v_blnEMail As Boolean, ByVal v_blnPrint As Boolean, ByVal v_blnFirstTime As Boolean) Handles ctlSWRefMain.JustBeforeLetterMerge
        Call SWResults.SWJustBeforeLetterMerge(v_lngTableNumber, v_lngLetterID, v_strRowID, v_strLetterSubject, v_strLetterBody, v_blnEMail, v_blnPrint, v_blnFirstTime)
    End Sub
    Private Sub ctlSWRefMain_JustBeforeLock(ByVal lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByVal strActivity As String, ByRef r_blnLock As Boolean) Handles ctlSWRefMain.JustBeforeLock
        Call SWResults.SWJustBeforeLock(lngTableNumber, r_objSW, strActivity, r_blnLock)
    End Sub

    Private Sub ctlSWRefMain_JustBeforeMerge(ByVal lngTableNumber As Integer, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean) Handles ctlSWRefMain.JustBeforeMerge
        Call SWResults.SWJustBeforeMerge(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)
    End Sub
    Private Sub ctlSWRefMain_JustBeforeReplace(ByVal lngTableNumber As Integer, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean) Handles ctlSWRefMain.JustBeforeReplace
        Call SWResults.SWJustBeforeReplace(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)
    End Sub

    ''' <summary>
    ''' The ByRef table number goes through a Long local into SWLoad, together with MainWhere and
    ''' Default2New. It is then written back, so any change SWLoad makes reaches the control.
    ''' </summary>
    Private Sub ctlSWRefMain_Load(ByRef r_lngTableNumber As Integer, ByRef r_objNewDefaults As TorviLin.DefFields, ByRef r_strTitle As String, ByRef r_objSWInit As TorviLin.clsSWInit, ByRef r_colCustomMergeFields As Collection) Handles ctlSWRefMain.Load
        Dim v_lngTableNumber As Long
        v_lngTableNumber = r_lngTableNumber
        Call SWResults.SWLoad(v_lngTableNumber, r_objNewDefaults, r_strTitle, r_objSWInit, r_colCustomMergeFields, MainWhere, Default2New)
        r_lngTableNumber = v_lngTableNumber
    End Sub

    Private Sub ctlSWRefMain_LoadAfterInit(ByVal lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW) Handles ctlSWRefMain.LoadAfterInit
        Call SWResults.SWLoadAfterInit(lngTableNumber, r_objSW)
    End Sub

    ''' <summary>
    ''' On a full check of a contact table, the caption is set from the ID and display name. On an
    ''' activity's initial LOAD, series mode is reset. Every call then goes to SWReCalc.
    ''' </summary>
    Private Sub ctlSWRefMain_ReCalc(ByVal v_lngTableNumber As Integer, ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String) Handles ctlSWRefMain.ReCalc

        ' Example: ContactID 42 and DisplayName "Smith" give the caption "ID#:42 Smith". LTrim
        ' also turns the number into a string.
        If v_blnCheckAll = True AndAlso (v_lngTableNumber = G_con_intTableContacts Or v_lngTableNumber = G_con_intTableContactAssociates) Then
            'be sure to have a casual display.....a complicated display name can eat up time.....use this specialized display....
            Me.Text = "ID#:" & LTrim(r_objSW.Fields("ContactID").Value) & " " & r_objSW.Fields("DisplayName").Value
        End If

        'Have to set these here because SW didn't re-init these variable and will still display hidden fields......hate it!!!
        If v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = 90 Or v_lngTableNumber = G_con_intTableActivityServices Then
            ' Only the full check during LOAD resets the mode, so single-column recalcs keep the
            ' user's series choice.
            If v_blnCheckAll = True AndAlso v_strActivity = "LOAD" Then
                EditRecurrence = False
                SWResults.RecurrenceScreenFormat(r_objSW, EditRecurrence, v_strActivity, FormOnly)
            End If
        End If

        Call SWResults.SWReCalc(v_lngTableNumber, v_blnCheckAll, v_strColumnName, r_objSW, v_strActivity)
    End Sub


    Private Sub ctlSWRefMain_SpinChange(ByVal v_lngTableNumber As Integer, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal v_blnSpinUp As Boolean) Handles ctlSWRefMain.SpinChange
        Call SWResults.SWSpinChange(v_lngTableNumber, v_strColumnName, r_objSW, v_blnSpinUp)
    End Sub
    Private Sub ctlSWRefMain_SWGotFocus(ByVal lngTableNumber As Integer, ByVal strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal strActivity As String) Handles ctlSWRefMain.SWGotFocus
        Call SWResults.SWGotFocus(lngTableNumber, strColumnName, r_objSW, strActivity)
    End Sub

    ''' <summary>
    ''' For table 1, the reference table check decides whether the unload may go ahead. SWUnLoad is
    ''' called in every case after that.
    ''' </summary>
    Private Sub ctlSWRefMain_UnLoad(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByRef r_blnContinueWithUnload As Boolean) Handles ctlSWRefMain.UnLoad
        'THIS *MUST* BE BEFORE SWUnLoad because there a check gets made to see if it's okay to bring back the grid.....
        If v_lngTableNumber = 1 Then
            'Security checks here before marking the user inactive or active...
            r_blnContinueWithUnload = ValidSWTables()
        End If
        Call SWResults.SWUnLoad(v_lngTableNumber, r_objSW)
    End Sub
    ''' <summary>
    ''' On a full check of an activity, a record that is not being edited as a series loses its
    ''' RecurrenceID, so the save detaches it. Table 90 is not included here, unlike in BeforeEdit.
    ''' </summary>
    Private Sub ctlSWRefMain_ValidInput(ByVal v_lngTableNumber As Integer, ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByRef r_blnValid As Boolean, ByVal v_strActivity As String) Handles ctlSWRefMain.ValidInput
        If (v_lngTableNumber = G_con_intTableActivities Or v_lngTableNumber = G_con_intTableActivityServices) AndAlso v_blnCheckAll = True Then
            If r_objSW.Fields("RecurrenceID").Value > 0 AndAlso EditRecurrence = False Then
                r_objSW.Fields("RecurrenceID").Value = 0
                r_objSW.Fields("RecurrenceID").Changed = True
            End If
        End If
        Call SWResults.SWValidInput(v_lngTableNumber, v_blnCheckAll, v_strColumnName, r_objSW, r_blnValid, v_strActivity)
    End Sub


    ''' <summary>
    ''' Closes if the control asked to unload. Otherwise the form is disabled while the control
    ''' refreshes, so no input reaches it mid-refresh.
    ''' </summary>
    Private Sub frmSWMain_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If ctlSWRefMain.UnloadForm = True Then
            Me.Close()
            Exit Sub
        End If
        Me.Enabled = False
        ctlSWRefMain.Refresh()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Releases the database layers on both the control and the form, and clears the mail-merge
    ''' globals set up by Init.
    ''' </summary>
    Private Sub frmSWMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Me.ctlSWRefMain.objCommonDB = Nothing
        Me.ctlSWRefMain.objRefCommonDB = Nothing
        Me.CommonDB = Nothing
        Me.RefCommonDB = Nothing

        G_arrMailData = Nothing
        G_blnUseMailData = False
    End Sub


    ''' <summary>
    ''' Cancels the close when the control's OK2Exit(True) returns False. Otherwise the existing
    ''' Cancel value is kept.
    ''' </summary>
    Private Sub frmSWMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        If ctlSWRefMain.OK2Exit(True) = False Then Cancel = True
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Every key goes to the control's HotKeys. For modal forms, Load turns on KeyPreview so the
    ''' form sees keys before its child controls do.
    ''' </summary>
    Private Sub frmSWMain_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ctlSWRefMain.HotKeys(KeyCode, eventArgs, Nothing)
    End Sub

    ''' <summary>
    ''' A modal form gets a sizable, centred dialog style with no minimize box and no taskbar entry.
    ''' </summary>
    Private Sub frmSWMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If Me.Modal Then
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
            Me.HelpButton = False
            Me.KeyPreview = True
            Me.MinimizeBox = False
            Me.RightToLeft = System.Windows.Forms.RightToLeft.No
            Me.ShowInTaskbar = False
            Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Auto
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        End If
        ctlSWRefMain.ResizeControl(0, 0)

    End Sub

    ''' <summary>
    ''' The control is given the form's outer Width and Height, which include the borders, not just
    ''' the client area.
    ''' </summary>
    Private Sub frmSWMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Me.ctlSWRefMain.SetBounds(0, 0, Me.Width, Me.Height)
    End Sub

    Private Sub frmSWMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Processes pending window messages once the form is first displayed.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Resets the public fields to their defaults.
    ''' </summary>
    Private Sub Initialize()
        'Set defaults
        Me.AllowMove = False
        Me.ViewOnly = False
        Me.FormOnly = False
        Me.UseSWFields = True
        ' Val gives 0 when the configured row limit is not numeric.
        Me.MaxRows = Val(Sys.Configuration.SWMaxRows)
        Me.Default2New = False
        Me.Default2Search = False
        Me.HideAdd = False
        Me.HideDelete = False
        ' The query builder needs both the licence and the user's security right for ad-hoc
        ' reports.
        Me.UseQueryBuilder = (Sys.LIC_QueryBuilder = True AndAlso Security.ValidUser("Ad-Hoc Reports (Query Builder)...", False) = True)
        Me.SysRowID = Nothing
        Me.WhereClause = ""
        Me.NewTop = 0
        Me.NewLeft = 0
        Me.NewHeight = 0
        Me.NewWidth = 0

    End Sub
    ''' <summary>
    ''' Closes the form when it is entered after the control has requested an unload.
    ''' </summary>
    Private Sub SWMainForm_Enter(sender As Object, e As System.EventArgs) Handles Me.Enter

        If ctlSWRefMain.UnloadForm = True Then
            Me.Close()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Checks every RefParent table definition for RefDBSpecific rows, RefColumn fields, RefCombo
    ''' entries for each combo column, RefGrid rows, and RefGridsFields rows for each RefGrids grid.
    ''' It collects one message line per problem, shows them in an error dialog and returns False if
    ''' any were found. A query that fails to open is skipped without a message.
    ''' </summary>
    Private Function ValidSWTables() As Boolean
        Dim v_strSQL As String
        Dim v_objMainSet As CommonDBLayer.Arrayset = Nothing
        Dim v_objTempSet As CommonDBLayer.Arrayset = Nothing
        Dim m_strErrors As String
        Dim v_objColumnnSet As CommonDBLayer.Arrayset = Nothing
        Dim v_objGridSet As CommonDBLayer.Arrayset = Nothing

        'Init variables
        m_strErrors = ""

        ' Starts as True; only non-empty error text turns it False.
        ValidSWTables = True

        ' Ordered by User_Reference, so the error lines follow that order.
        v_strSQL = "SELECT Tab_LinkID, TableName, User_Reference FROM RefParent ORDER BY User_Reference"
        If CommonDB.OpenArraySet(v_strSQL, v_objMainSet) = True Then
            If v_objMainSet.IsEmptySet = False Then
                v_objMainSet.MoveFirst()
                Do While v_objMainSet.EOF = False
                    ' Tab_LinkID is joined into the SQL as a bare number.
                    v_strSQL = "SELECT COUNT(*) AS CountOfRecs FROM RefDBSpecific WHERE Tab_LinkID = " & v_objMainSet.DefField("Tab_LinkID").Value
                    If CommonDB.OpenArraySet(v_strSQL, v_objTempSet) = True Then
                        If v_objTempSet.DefField("CountOfRecs").Value = 0 Then
                            m_strErrors = m_strErrors & "Table #:  " & v_objMainSet.DefField("Tab_LinkID").Value & "  Table Name:  " & UCase(v_objMainSet.DefField("TableName").Value) & " - Does not have UNIQUE SYSTEM ID(s)!" & Chr(13)
                        End If
                    End If

                    'Check grid fields assigned
                    v_strSQL = "SELECT Col_ID, CCombo, CName FROM RefColumn WHERE Tab_LinkID = " & v_objMainSet.DefField("Tab_LinkID").Value
                    If CommonDB.OpenArraySet(v_strSQL, v_objColumnnSet) = True Then
                        If v_objColumnnSet.IsEmptySet = True Then
                            m_strErrors = m_strErrors & "Table #:  " & v_objMainSet.DefField("Tab_LinkID").Value & "  Table Name:  " & UCase(v_objMainSet.DefField("TableName").Value) & " - Does not have FIELDS ASSIGNED(s)!" & Chr(13)
                        Else
                            v_objColumnnSet.MoveFirst()
                            Do While v_objColumnnSet.EOF = False
                                ' Only a CCombo value of exactly "Y" marks a combo column that
                                ' must have RefCombo rows.
                                If v_objColumnnSet.DefField("CCombo").Value = "Y" Then
                                    v_strSQL = "SELECT COUNT(*) AS CountOfRecs FROM RefCombo WHERE Tab_LinkID = " & v_objMainSet.DefField("Tab_LinkID").Value & " AND Col_ID = " & v_objColumnnSet.DefField("Col_ID").Value
                                    If CommonDB.OpenArraySet(v_strSQL, v_objTempSet) = True Then
                                        If v_objTempSet.DefField("CountOfRecs").Value = 0 Then
                                            m_strErrors = m_strErrors & "Table #:  " & v_objMainSet.DefField("Tab_LinkID").Value & "  Table Name:  " & UCase(v_objMainSet.DefField("TableName").Value) & "  ColumnName:  " & v_objColumnnSet.DefField("CNAME").Value & " - Is a combo box but does not have any fields defined!" & Chr(13)
                                        End If
                                    End If
                                End If
                                ' Each inner loop must call MoveNext, or EOF never becomes True
                                ' and the loop never ends.
                                v_objColumnnSet.MoveNext()
                            Loop
                        End If
                    End If

                    'Check grid fields assigned
                    v_strSQL = "SELECT COUNT(*) AS CountOfRecs FROM RefGrid WHERE Tab_LinkID = " & v_objMainSet.DefField("Tab_LinkID").Value
                    If CommonDB.OpenArraySet(v_strSQL, v_objTempSet) = True Then
                        If v_objTempSet.DefField("CountOfRecs").Value = 0 Then
                            m_strErrors = m_strErrors & "Table #:  " & v_objMainSet.DefField("Tab_LinkID").Value & "  Table Name:  " & UCase(v_objMainSet.DefField("TableName").Value) & " - Does not have LEFT GRID FIELDS ASSIGNED(s)!" & Chr(13)
                        End If
                    End If

                    v_strSQL = "SELECT Grid_ID, Grid_Name FROM RefGrids WHERE Tab_LinkID = " & v_objMainSet.DefField("Tab_LinkID").Value
                    If CommonDB.OpenArraySet(v_strSQL, v_objGridSet) = True Then
                        If v_objGridSet.IsEmptySet = False Then
                            v_objGridSet.MoveFirst()
                            Do While v_objGridSet.EOF = False
                                v_strSQL = "SELECT COUNT(*) AS CountOfRecs FROM RefGridsFields WHERE Tab_LinkID = " & v_objMainSet.DefField("Tab_LinkID").Value & " AND Grid_ID = " & v_objGridSet.DefField("Grid_ID").Value
                                If CommonDB.OpenArraySet(v_strSQL, v_objTempSet) = True Then
                                    If v_objTempSet.DefField("CountOfRecs").Value = 0 Then
                                        m_strErrors = m_strErrors & "Table #:  " & v_objMainSet.DefField("Tab_LinkID").Value & "  Table Name:  " & UCase(v_objMainSet.DefField("TableName").Value) & "  Grid Name:  " & v_objGridSet.DefField("Grid_Name").Value & " - Does not have any FIELDS ASSIGNED TO THE GRID!" & Chr(13)
                                    End If
                                End If
                                v_objGridSet.MoveNext()
                            Loop
                        End If
                    End If
                    ' Moves to the next table definition only after all of this table's checks are
                    ' done.
                    v_objMainSet.MoveNext()
                Loop
            End If
        End If

        ' Each message ends in Chr(13), so any recorded problem makes the trimmed text non-empty.
        If Len(Trim(m_strErrors)) > 0 Then
            ValidSWTables = False
            Using frmError As New TorviLin.frmError()
                frmError.Errors = m_strErrors
                frmError.ShowDialog()
            End Using
        End If

    End Function

End Class
