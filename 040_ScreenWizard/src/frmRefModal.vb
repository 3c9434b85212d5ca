' Hosts one reference-data control, CtlReference1, in a form that sizes itself to that control.
' The caller sets the public fields and then calls Init, which copies them onto the control, runs
' InitReference and resizes the form to the control's computed layout. The control's events go to
' the shared SW* routines. The form can close only when the control's OK2Exit allows it. When
' table 1 unloads, ValidSWTables checks the reference definition tables and blocks the unload if
' it finds problems. If the control sets UnloadForm during Init, the form shrinks to nothing and
' the Shown handler closes it.
Imports TorviLin

Public Class frmRefModal

    ''' <summary>
    ''' Handed to the control in Init, just before InitReference, so it picks which table definition
    ''' the control loads.
    ''' </summary>
    Public TableNumber As Long
    ''' <summary>
    ''' Passed on only when non-empty; otherwise the control keeps whatever WhereClause it already
    ''' has.
    ''' </summary>
    Public WhereClause As String
    Public ViewOnly As Boolean = False
    Public FormOnly As Boolean = False
    Public Default2New As Boolean
    Public Default2Search As Boolean
    Public NewCaption As String
    Public HideAdd As Boolean
    Public HideDelete As Boolean
    Public objCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objNewDefaults As New DefFields
    ''' <summary>
    ''' Stays Nothing unless the caller sets it; Init copies it only when it has been set.
    ''' </summary>
    Public SysRowID As Object = Nothing
    Public TagVariant As Object
    Public intDBType As Integer

    Private Const pARRFIELD As Integer = 0
    Private Const pARRVALUE As Integer = 1
    Private Const pARRENABLED As Integer = 2
    Private Const pARRLOOKUP As Integer = 3
    Private Const pARRCHANGED As Integer = 4

    ''' <summary>
    ''' Every close goes through this check, including the one from the CommandExit event and the
    ''' one from the Shown handler.
    ''' </summary>
    Private Sub frmRefModal_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' OK2Exit(True) returning False keeps the form open, so the user can deal with the pending
        ' input first.
        If CtlReference1.OK2Exit(True) = False Then
            'Cancel Unload if problem with text box 
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Must run after the public fields are set and before the form is shown. InitReference is
    ''' called last so it sees every setting copied here.
    ''' </summary>
    Public Sub Init()
        With CtlReference1
            .Top = 0
            .Left = 0
            .objCommonDB = Me.objCommonDB
            .objRefCommonDB = Me.objRefCommonDB
            .intDBType = Me.intDBType
            ' Len returns 0 for both Nothing and an empty string, so neither one overwrites the
            ' control's WhereClause.
            If Len(WhereClause) > 0 Then .WhereClause = Me.WhereClause
            .ViewOnly = Me.ViewOnly
            .FormOnly = Me.FormOnly
            .Default2New = Me.Default2New
            .Default2Search = Me.Default2Search
            .HideAdd = Me.HideAdd
            .HideDelete = Me.HideDelete
            If Not IsNothing(SysRowID) Then .SysRowID = Me.SysRowID
            .objNewDefaults = Me.objNewDefaults
            ' These three settings are fixed for every use of this form: SW field definitions, the
            ' query builder, and a snap increment of 4.
            .UseSWFields = True
            .UseQueryBuilder = True
            .SnapToIncr = 4
            .TableNumber = Me.TableNumber
            .InitReference()
            ' The window shrinks to zero size instead of closing here; the Shown handler closes it
            ' later.
            If .UnloadForm = True Then 'This should be an error... so don't unload
                ' A zero size hides the window until Shown fires, and that handler closes it.
                Me.Height = 0
                Me.Width = 0
            Else
                ' Keeps the current position and sizes the form to the content plus borders. For
                ' example, a CalcWidth of 600 and BordersHorizontal of 16 give a width of 616.
                Me.SetBounds(Me.Left, Me.Top, .CalcWidth + .BordersHorizontal, .CalcHeight + .BordersVertical)
                ' The control's own title stays unless the caller supplies a caption.
                If Len(Me.NewCaption) > 0 Then
                    Me.Text = Me.NewCaption
                End If
            End If
        End With
    End Sub
    Private Sub frmRefModal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets the control lay itself out before the form first appears.
        CtlReference1.ResizeControl()
    End Sub
    Private Sub frmRefModal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the control filling the form. This also runs when Init's SetBounds changes the
        ' size.
        CtlReference1.SetBounds(0, 0, Me.Width, Me.Height)
    End Sub
    ''' <summary>
    ''' Goes through every RefParent row in User_Reference order and collects one line of text for
    ''' each problem found. It returns False and shows every problem together in frmError. If the
    ''' RefParent query fails or returns no rows, the result is True.
    ''' </summary>
    Private Function ValidSWTables() As Boolean
        Dim strSQL As String
        Dim arrMainTable As CommonDBLayer.Arrayset = Nothing
        Dim arrCount As CommonDBLayer.Arrayset = Nothing
        Dim arrFields As CommonDBLayer.Arrayset = Nothing
        Dim arrGrids As CommonDBLayer.Arrayset = Nothing
        Dim strMessage As String = ""
        Dim blnValid As Boolean = True
        
        strSQL = "SELECT Tab_LinkID, TableName, User_Reference FROM RefParent ORDER BY User_Reference"
        ' A failed query is skipped silently and adds no message.
        If objCommonDB.OpenArraySet(strSQL, arrMainTable) Then
            If arrMainTable.IsEmptySet = False Then
                arrMainTable.MoveFirst()
                Do While arrMainTable.EOF = False
                    ' A table with no RefDBSpecific rows is reported as having no unique system
                    ' IDs.
                    strSQL = "SELECT Count(*) As CountOfRecs FROM RefDBSpecific WHERE Tab_LinkID = " & arrMainTable("Tab_LinkID").Value
                    ' arrCount is reused by every count query; each OpenArraySet call refills it
                    ' before it is read.
                    If objCommonDB.OpenArraySet(strSQL, arrCount) Then
                        If arrCount("CountOfRecs").Value = 0 Then
                            strMessage = strMessage & "Table #:  " & arrMainTable("Tab_LinkID").Value & "  Table Name:  " & UCase(arrMainTable("TableName").Value) & " - Does not have UNIQUE SYSTEM ID(s)!" & vbCr
                        End If
                    End If

                    strSQL = "SELECT Col_ID, CCombo, CName FROM RefColumn WHERE Tab_LinkID = " & arrMainTable("Tab_LinkID").Value
                    If objCommonDB.OpenArraySet(strSQL, arrFields) Then
                        ' A table with no RefColumn rows is reported once, and the combo checks
                        ' are skipped for it.
                        If arrFields.IsEmptySet = True Then
                            strMessage = strMessage & "Table #:  " & arrMainTable("Tab_LinkID").Value & "  Table Name:  " & UCase(arrMainTable("TableName").Value) & " - Does not have FIELDS ASSIGNED(s)!" & vbCr
                        Else
                            arrFields.MoveFirst()
                            Do While arrFields.EOF = False
                                ' Only columns whose CCombo is exactly "Y" need RefCombo rows.
                                If arrFields("CCombo").Value = "Y" Then
                                    'Check for combo definitions
                                    strSQL = "SELECT Count(*) As CountOfRecs FROM RefCombo WHERE Tab_LinkID = " & arrMainTable("Tab_LinkID").Value & " AND Col_ID = " & arrFields("Col_ID").Value
                                    If objCommonDB.OpenArraySet(strSQL, arrCount) Then
                                        If arrCount("CountOfRecs").Value = 0 Then
                                            strMessage = strMessage & "Table #:  " & arrMainTable("Tab_LinkID").Value & "  Table Name:  " & UCase(arrMainTable("TableName").Value) & "  ColumnName:  " & arrFields("CNAME").Value & " - Is a combo box but does not have any fields defined!" & vbCr
                                        End If
                                    End If
                                End If
                                arrFields.MoveNext()
                            Loop
                        End If
                    End If

                    ' A table with no RefGrid rows is reported as having no left grid fields.
                    strSQL = "SELECT Count(*) As CountOfRecs FROM RefGrid WHERE Tab_LinkID = " & arrMainTable("Tab_LinkID").Value
                    If objCommonDB.OpenArraySet(strSQL, arrCount) Then
                        If arrCount("CountOfRecs").Value = 0 Then
                            strMessage = strMessage & "Table #:  " & arrMainTable("Tab_LinkID").Value & "  Table Name:  " & UCase(arrMainTable("TableName").Value) & " - Does not have LEFT GRID FIELDS ASSIGNED(s)!" & vbCr
                        End If
                    End If

                    ' Each grid listed in RefGrids needs at least one RefGridsFields row. A table
                    ' with no grids adds no message here.
                    strSQL = "SELECT Grid_ID, Grid_Name FROM RefGrids WHERE Tab_LinkID = " & arrMainTable("Tab_LinkID").Value
                    If objCommonDB.OpenArraySet(strSQL, arrGrids) Then
                        If arrGrids.IsEmptySet = False Then
                            arrGrids.MoveFirst()
                            Do While arrGrids.EOF = False
                                strSQL = "SELECT Count(*) As CountOfRecs FROM RefGridsFields WHERE Tab_LinkID = " & arrMainTable("Tab_LinkID").Value & " AND Grid_ID = " & arrGrids("Grid_ID").Value
                                If objCommonDB.OpenArraySet(strSQL, arrCount) Then
                                    If arrCount("CountOfRecs").Value = 0 Then
                                        strMessage = strMessage & "Table #:  " & arrMainTable("Tab_LinkID").Value & "  Table Name:  " & UCase(arrMainTable("TableName").Value) & "  Grid Name:  " & arrGrids("Grid_Name").Value & " - Does not have any FIELDS ASSIGNED TO THE GRID!" & vbCr
                                    End If
                                End If
                                arrGrids.MoveNext()
                            Loop
                        End If
                    End If

                    ' The move comes after all four checks so that each check reads the same
                    ' Tab_LinkID and TableName.
                    arrMainTable.MoveNext()
                Loop
            End If
        End If

        ' Every message ends with vbCr, so any problem makes this test true.
        If Len(Trim(strMessage)) > 0 Then
            blnValid = False
            ' Errors is set before the modal ShowDialog, and the return happens only after the
            ' user dismisses the error list.
            frmError.Errors = strMessage
            frmError.ShowDialog()
        End If
        Return blnValid
    End Function
#Region " Screen Wizard Events - ONLY ADD NEW Events HERE "
    '--------------------------------------------------------
    
    Private Sub CtlReference1_BeforeNew(ByVal lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, ByVal v_blnReplicate As Boolean) Handles CtlReference1.BeforeNew
        'As part of the ctlScreenWizard Business Logic so this event is not used
        'Can be used by a particular client....
        Call SWBeforeNew(lngTableNumber, r_objSW, v_blnReplicate)

    End Sub
    ''' <summary>
    ''' Passes this form to SWButtonClick so the handler can act on the calling screen.
    ''' </summary>
    Private Sub CtlReference1_ButtonClick(ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW) Handles CtlReference1.ButtonClick
        'When a button is clicked that is not a standard VBP button
        'This is the best mechanism for handling screen specific requirements/behaviour
        Call SWButtonClick(lngTableNumber, strColumnName, r_objSW, Me)
    End Sub


    ''' <summary>
    ''' Me.Close still goes through FormClosing, so OK2Exit can veto the exit.
    ''' </summary>
    Private Sub CtlReference1_CommandExit() Handles CtlReference1.CommandExit
        Me.Close()
    End Sub

    Private Sub CtlReference1_JustAfterSave(ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String) Handles CtlReference1.JustAfterSave
        'As part of the ctlScreenWizard Business Logic so this event is not used
        'Can be used by a particular client....
        Call SWJustAfterSave(lngTableNumber, r_objSW, strActivity)
    End Sub

    ''' <summary>
    ''' bolOK2Delete is ByRef, so SWJustBeforeDelete can cancel the delete by setting it to False.
    ''' </summary>
    Private Sub CtlReference1_JustBeforeDelete(ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByRef bolOK2Delete As Boolean, ByVal v_lngParentTableNumber As Long) Handles CtlReference1.JustBeforeDelete
        'As part of the ctlScreenWizard Business Logic so this event is not used
        'Can be used by a particular client....
        Call SWJustBeforeDelete(lngTableNumber, strFieldKey, strKey, bolOK2Delete, v_lngParentTableNumber)

    End Sub

    ''' <summary>
    ''' Every argument is ByRef, so SWLoad can change the table number, defaults, title, init object
    ''' and merge fields before the control uses them.
    ''' </summary>
    Private Sub CtlReference1_Load(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As TorviLin.DefFields, ByRef r_Title As String, ByRef r_objSWInit As TorviLin.clsSWInit, ByRef r_colCustomMergeFields As Microsoft.VisualBasic.Collection) Handles CtlReference1.Load
        'As part of the ctlScreenWizard Business Logic so this event is not used
        'Can be used by a particular client....
        Call SWLoad(r_lngTableNumber, r_objNewDefaults, r_Title, r_objSWInit, r_colCustomMergeFields)
    End Sub
    Private Sub CtlReference1_LoadAfterInit(ByVal lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW) Handles CtlReference1.LoadAfterInit
        'As part of the ctlScreenWizard Business Logic so this event is not used
        'Can be used by a particular client....
        Call SWLoadAfterInit(lngTableNumber, r_objSW)
    End Sub
    Private Sub CtlReference1_ReCalc(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal strActivity As String) Handles CtlReference1.ReCalc
        'As part of the ctlScreenWizard Business Logic so this event is not used
        'Can be used by a particular client....
        Call SWReCalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)

    End Sub
    ''' <summary>
    ''' Only table 1 is validated here. For other tables, r_blnContinueWithUnload keeps the value
    ''' the control passed in.
    ''' </summary>
    Private Sub CtlReference1_UnLoad(ByVal v_lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, ByRef r_blnContinueWithUnload As Boolean) Handles CtlReference1.UnLoad
        If v_lngTableNumber = 1 Then    'Check that this is table definition
            ' When validation fails, the unload is stopped and the user stays on the definition
            ' screen to correct it.
            r_blnContinueWithUnload = ValidSWTables()
        End If
    End Sub
    ''' <summary>
    ''' bolValid is ByRef, so SWValidInput decides whether the input is accepted.
    ''' </summary>
    Private Sub CtlReference1_ValidInput(ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByRef bolValid As Boolean, ByVal strActivity As String) Handles CtlReference1.ValidInput
        'As part of the ctlScreenWizard Business Logic so this event is not used
        'Can be used by a particular client....
        Call SWValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)

    End Sub

#End Region

    ''' <summary>
    ''' Handles Shown despite its name. Closing is deferred to this point because Init only shrinks
    ''' the form when InitReference sets UnloadForm.
    ''' </summary>
    Private Sub frmRefModal_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If CtlReference1.UnloadForm = True Then
            Me.Close()
        End If
    End Sub

End Class
