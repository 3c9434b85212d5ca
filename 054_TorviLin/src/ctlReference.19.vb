Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.Win32

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl
#Region "Generated ctlReference Code"


    Public Sub HotKeys(ByVal KeyCode As Integer, ByVal e As System.Windows.Forms.KeyEventArgs, Optional ByVal TabIndex As Object = Nothing)
        '******************************************************************************************
        'Description:  This event occurs when a key is pressed
        'Parameters:   KeyCode - Tells which key was pressed
        'Parameters:   e       - tells if Shift, Ctrl, or Alt was also pressed
        'Parameters:   TabIndex - Where to return the focus to .
        'Returns:      N/A
        'Change Log:
        '   Date      Programmer   Reason
        '******************************************************************************************
        Dim bolShift As Boolean
        Dim bolCtrl As Boolean
        Dim bolAlt As Boolean
        Dim lngResponse As Long

        bolShift = e.Shift
        bolCtrl = e.Control
        bolAlt = e.Alt

        'ALERT!!!!! When adding hotkeys add these combinations!
        '   Ctrl G,H,S,W,X

        Select Case True
            Case bolCtrl Or bolAlt
                Select Case KeyCode
                    ' Keys.D And bolCtrl is a bitwise And. With Ctrl held, True is -1 and the
                    ' value stays Keys.D. With only Alt held it becomes 0, so no Ctrl shortcut
                    ' below matches on Alt alone.
                    Case Keys.D And bolCtrl
                        If cmdDelete.Enabled And Not HideDelete Then
                            Call DeleteReference()
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.E And bolCtrl
                        If strActivity = "NOACT" Then
                            Call RefreshControls()
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.F And bolCtrl
                        If cmdFind.Enabled Then
                            Call SearchReference(False)
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.A And bolCtrl
                        If cmdAdd.Enabled And Not HideAdd Then
                            Call AddReference(False)
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.R And bolCtrl
                        If cmdAdd.Enabled And Not HideAdd Then
                            Call AddReference(True)
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.P And bolCtrl
                        If cmdPrint.Enabled Then
                            Call PrintSW.PrintForm(lblTitle.Text, Me.ParentForm, False)
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.Q And bolCtrl
                        If cmdQuery.Enabled And UseQueryBuilder Then
                            Call QueryBuilder()
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.S And bolCtrl
                        If cmdSave.Enabled Then
                            Call SaveReference()
                            e.SuppressKeyPress = True
                        End If
                    Case Keys.F4 And bolCtrl
                        If cmdExit.Enabled Then
                            Call OK2Exit(True)
                            e.SuppressKeyPress = True
                            ' Returns at once after the exit request, so the plain-key checks
                            ' below never run on Ctrl+F4.
                            Exit Sub
                        End If
                End Select
        End Select
        ' This second Select runs whatever modifiers are held, so Ctrl+F1 or Alt+F5 still show
        ' help or refresh.
        Select Case KeyCode
            Case Keys.F1
                Call ShowRefHelp()
            Case Keys.F2
                Call ShowLookup(ctlCheck)
            Case Keys.F5
                If cmdRefresh.Enabled Then
                    ' This calls the Public Sub Refresh defined in this class, which reloads the
                    ' selected row. It does not call the inherited repaint.
                    Call Refresh()
                End If
            Case Keys.Escape
                If cmdCancel.Enabled And Not bolGridOnly And Not ViewOnly Then
                    lngResponse = MsgBox("Do you wish to save your changes?", vbYesNoCancel Or vbExclamation Or vbDefaultButton1, "System Message")
                    If lngResponse = vbYes Then
                        Call SaveReference()
                        e.SuppressKeyPress = True
                    ElseIf lngResponse = vbNo Then
                        m_blnDontUnloadAutoControls = True
                        Call CancelReference(True)
                        e.SuppressKeyPress = True
                    Else
                        '**** We'll have nothing to do herer!
                    End If
                Else
                    'Nothing to do here!
                End If
            Case Keys.F3
                '******************************************************************************************
                '   Add Reference (Lookup window for Add On The Fly)
                '******************************************************************************************

            Case Keys.F4
                '******************************************************************************************
                '   Report Screen
                '******************************************************************************************

        End Select

    End Sub

    Public Sub ShowRefHelp()
        '******************************************************************************************
        'Description: Show the help file associated with the control
        'Parameters:  N/A
        'Returns:     N/A
        'Change Log:
        '   Date      Programmer   Reason
        '******************************************************************************************
        If cmdHelp.Visible Then
            ' An empty or blank help file name does nothing.
            If Len(VB.Trim(strHelpFile)) > 0 Then
                ShowHelp(Me, strHelpFile, lngHelpContextID)
            Else 'Cannot find the help file
            End If
        End If
    End Sub

    Private Sub ShowLookup(ByVal Source As Control)
        '******************************************************************************************
        'Description: Not sure what this is used for! If we wanted to get into the reference control
        '          this is where we'd show the lookup screen.  that doesn't make since in this
        '          operating environment.
        'Parameters: Source - This value is what is shown in lookup.
        'Returns: n/a
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************

    End Sub

    Private Sub QueryBuilder()
        '******************************************************************************************
        'Description: This will setup the reference table / control for the next stage PRO or
        '               Case Management.
        'Parameters:  N/A
        'Returns:     N/A
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************
        Dim objForm As frmQueryBuilder = New frmQueryBuilder
        With objForm
            .objSWCommonDB = objSWCommonDB
            .objRefCommonDB = objRefCommonDB
            .objQBCommonDB = objQBCommonDB
            .DBType = pintDBType
            .LevelToShow = QBLevelToShow
            .HelpFile = strHelpFile
            .QBContextID = m_lngQBContextID
            ' InStr matches "DPS" anywhere in the flag string, not just as a whole flag.
            .DefaultToTabOrder = InStr(m_strFlags, "DPS") > 0
            .WhereClause = WhereClause 'Ability to pass a NON enforceable where clause
            .TableNumber = TableNumber
            .MaxRows = MaxRows
            .WildChar = WildChar
            .Flags = m_strFlags
            .CustomHiddenFlags = CustomHiddenFlags
            .UseWhereForJoins = UseWhereForJoins
            .ShowDialog(Me)
        End With
    End Sub

    Private Function AdvancedFind() As Boolean
        '******************************************************************************************
        'Description: Called from search reference.  this is info for the query builder.
        'Parameters: N/A
        'Returns: True when search criteria were entered
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************
        Dim objForm As frmQueryBuilder = New frmQueryBuilder
        With objForm
            .objSWCommonDB = objSWCommonDB
            .objQBCommonDB = objQBCommonDB
            .objRefCommonDB = objRefCommonDB
            .SearchOnly = True
            .DBType = pintDBType
            .SQLFrom = strFrom
            .LevelToShow = QBLevelToShow
            .HelpFile = strHelpFile
            .QBContextID = m_lngAdvSearchContextID
            .DefaultToTabOrder = InStr(m_strFlags, "DPS") > 0
            .WhereClause = WhereClause
            ' A substitute table number is passed to the search form only when the flags contain
            ' "DPS". Otherwise the control's own table number is used.
            If InStr(m_strFlags, "DPS") > 0 And (TableNumber = 41 Or TableNumber = 46) Then
                .TableNumber = 27
            ElseIf InStr(m_strFlags, "DPS") > 0 And (TableNumber = 40 Or TableNumber = 48) Then
                .TableNumber = 31
            Else
                .TableNumber = TableNumber
            End If
            .MaxRows = MaxRows
            .WildChar = WildChar
            .Flags = m_strFlags
            .CustomHiddenFlags = CustomHiddenFlags
            .UseWhereForJoins = UseWhereForJoins
            .ShowDialog(Me)
            If Len(VB.Trim(.SQLWhere)) > 0 Then
                ' The parentheses keep an OR inside the entered criteria from mixing with the
                ' other conditions it is joined to.
                m_strQBWhere = "(" & .SQLWhere & ")"
            Else
                'Nothing added that is different
            End If
            ' The FROM is copied even when no criteria were entered, so a blank FROM from the
            ' dialog clears the previous one.
            m_strQBFROM = .SQLFrom 'Always send the from (if blank clear it)
        End With
        ' The result depends only on whether the dialog returned a where clause. Closing it with
        ' no criteria returns False and leaves the grid as it was.
        AdvancedFind = Len(VB.Trim(objForm.SQLWhere)) > 0
        If Len(VB.Trim(objForm.SQLWhere)) > 0 Then
            m_blnRetrieveAll = False
            Call UpdateControls(True)
            ' If the criteria match nothing, the query-builder clauses are cleared and the grid is
            ' filled again without them. If that is also empty, the control switches to adding a
            ' new record.
            If Not FillGrid("", "", "", False) Then
                MsgBox("No records retrieved based on the current search criteria!", vbExclamation, "Search Error")
                m_strQBWhere = ""
                m_strQBFROM = ""
                If Not FillGrid("", "", "", False) Then
                    Call AddReference(False)
                End If
            Else
                'Good stuff!
            End If
            ' This pairs with UpdateControls(True) above and runs whether or not rows were found.
            Call UpdateControls(False)
        Else
            'No search Criteria!
        End If
    End Function

    Private Sub CancelReference(ByVal bolExit As Boolean)
        '******************************************************************************************
        'Description: This will handle when the user clicks the cancel menu item or
        '            button.
        'Parameters: bolExit - Tells if cancel was clicked or if we are simply trying to
        '                      find a row to display.  This is handled here for safety.
        'Returns:    n/a
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************
        Dim lstReference As ListViewItem = Nothing
        Call ValidCol("", 8, False, 0, Nothing, False)
        ' In VB, And binds tighter than Or. The test is Count = 0 Or (FormOnly And Default2New).
        ' With bolExit False this returns and leaves the activity at "ADD".
        If strActivity = "ADD" And (grdReference.Items.Count = 0 Or FormOnly And Default2New) Then
            If bolExit Then
                strActivity = "NOACT"
                Call WrapCommandExit()
            End If
            Exit Sub
        End If
        If IsSelected(grdReference, lstReference, False) Then
            ' The lock is only released when the row was opened for editing. It must happen before
            ' strActivity is reset to "NOACT".
            If bolBusLock And strActivity = "EDIT" Then
                Call RowUnLock(objSWCommonDB, strTableName, lstReference.Tag) 'UnLock current Table record
            End If
            Call UpdateControls(True)
            strActivity = "NOACT"
            Call UpdateControls(False)
            Call Scatter(lstReference, True)
            Call UpdateControls(False) 'specifies that we are on a successful cancel
        End If
        If Not bolExit Then
            'Nothing to do here.
        End If
    End Sub

    Private Function ValidCombo(ByVal v_intPropRow As Integer, Optional ByVal v_blnGoToEditOnTheFly As Boolean = False) As Boolean
        '******************************************************************************************
        'Description: This will Validate a combo Box
        'Parameters: v_intPropRow - Row of Fields Array
        'Returns: True
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************

        Dim strMsg As String
        Dim lngValue As Object
        Dim bolCriticalOnly As Boolean
        Dim lngErrorNumber As Integer
        Dim M0 As Integer
        Dim strFieldCode As String = ""
        Dim lngMax As Integer
        Dim lngMin As Integer
        Dim oDD As DefFields
        Dim Cbo As VBP_Lookup.ctlLookup
        Dim frmModal As frmRefModal = New frmRefModal 'Temporaraly assign a new Instance of the form

        ValidCombo = True

        If arrFieldProp(v_intPropRow, 9) = "Y" And arrFieldProp(v_intPropRow, 33) = "N" Then
            Cbo = arrFieldProp(v_intPropRow, 44)
            lngValue = Cbo.Value

            If arrFieldProp(v_intPropRow, 1) = "C" Then 'Character field?
                ' An empty lookup value (blank text, or 0 for numeric fields) skips validation.
                ' The function always returns True.
                If Len(VB.Trim(CStr(lngValue))) = 0 Then Exit Function 'Fixed #1529
            Else 'Numeric
                If lngValue = 0 Then Exit Function
            End If
            If lngMin <= lngMax Then
                If Not ValidComboText(objSWCommonDB, objRefCommonDB, lngTableNumber, arrFieldProp(v_intPropRow, 10), lngValue, arrFieldProp(v_intPropRow, 1), M0, strFieldCode, bolCriticalOnly) Then
                    '**** Call the event to check for "AllowAddOnTheFly"
                    RaiseEvent CheckForAddOnTheFly(M0, bolCriticalOnly)
                    If bolCriticalOnly Then
                        strMsg = "Invalid " & arrFieldProp(v_intPropRow, 8) & "!" & Chr(13) & Chr(13) & "Add to Table!"
                        lngErrorNumber = MsgBox(strMsg, vbYesNo Or vbExclamation Or vbDefaultButton1, "Validation Error")
                        If lngErrorNumber = vbYes Then
                            frmModal = New frmRefModal
                            oDD = New DefFields
                            With frmModal
                                .objParent = Me
                                .objSWCommonDB = objSWCommonDB
                                .objQBCommonDB = objQBCommonDB
                                .intDBType = intDBType
                                .objRefCommonDB = objRefCommonDB
                                .Default2New = True
                                ' The new record opens with the lookup field already set to the
                                ' value the user typed.
                                oDD.Add(strFieldCode, lngValue, "")
                                .objNewDefaults = oDD
                                .ExitLeft = ExitLeft
                                .HelpFile = HelpFile
                                .WildChar = WildChar
                                .UseQueryBuilder = UseQueryBuilder
                                .InitDir = InitDir
                                .MaxRows = MaxRows
                                .UseSWFields = UseSWFields
                                .QBLevelToShow = QBLevelToShow
                                .SilentCount = SilentCount
                                .SilentSort = SilentSort
                                .StationID = StationID
                                .FirstName = FirstName
                                .LastName = LastName
                                .Flags = Flags
                                .CustomTabs = CustomTabs
                                .TableNumber = M0
                                .Init()
                                .ShowDialog(Me)
                                ' These references are released once the modal form has closed, so
                                ' the form does not keep this control or the database objects.
                                .MyIcon = Nothing
                                .objSWCommonDB = Nothing
                                .objRefCommonDB = Nothing
                                .objParent = Nothing
                                .objNewDefaults = Nothing
                            End With
                            frmModal.Dispose()
                            frmModal = Nothing
                            ' The lookup list is reloaded after the dialog closes, and the value
                            ' is assigned again so a newly added entry can be selected.
                            Cbo.Refresh()
                            Cbo.Value = lngValue
                        End If
                    End If
                End If
            End If
        End If
    End Function

    Private Function CreateLabel(ByRef arrColumns As Object, ByVal v_intRow As Integer) As Label
        '******************************************************************************************
        'Description: This will setup the values for the labels
        'Parameters: arrColumns - The column definitions
        '            v_intRow - The value in PropRows (current processing row)
        'Returns: a label to be used.
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************

        Dim lbl As New Label
        Dim TP As TabPage

        CreateLabel = lbl

        ' An explicit top position in column 18 is in twips and is converted. Without one, labels
        ' stack down their tab page.
        If NC(arrColumns(v_intRow, 18)) > 0 Then
            lbl.Top = Twips2Pixel(arrColumns(v_intRow, 18))
        Else
            ' Column 20 is the tab page index the field belongs to.
            TP = tabReference.TabPages.Item(CInt(arrColumns(v_intRow, 20)))
            If TP.Tag = 0 Then 'If -1 this is first row ever (all tabs)
                lbl.Top = 12
                TP.Tag = 12 'This is first row in tab
            Else
                ' TP.Tag holds the last top used on that page. Labels land at 12, 44, 76 and so
                ' on, and show 3 pixels lower after the shift below (15, 47, 79).
                lbl.Top = TP.Tag + 32
                TP.Tag = lbl.Top
            End If
        End If
        With lbl
            .Top = .Top + 3
            .Visible = arrFieldProp(v_intRow, 18) = "Y"
            .Text = CC(arrColumns(v_intRow, 0)) 'Label
            .Tag = v_intRow
            Dim bolBold As Boolean = False
            Dim bolItalics As Boolean = False
            bolBold = (CC(arrColumns(v_intRow, 51)) = "Y")
            bolItalics = (CC(arrColumns(v_intRow, 52)) = "Y")
            .ForeColor = SystemColors.WindowText
            'IT218
            If m_blnRedForRequired And (CC(arrFieldProp(v_intRow, 2)) = "Y" Or CC(arrFieldProp(v_intRow, 4)) = "A") Then
                bolBold = True
                .ForeColor = Drawing.Color.Red
            End If
            ' A blank font name falls back to Microsoft Sans Serif, and a size of 0 or less falls
            ' back to 8.
            .Font = CreateFont(VB.IIf(Len(CC(arrColumns(v_intRow, 49))) > 0, CC(arrColumns(v_intRow, 49)), "Microsoft Sans Serif"), VB.IIf(NC(arrColumns(v_intRow, 50)) > 0, NC(arrColumns(v_intRow, 50)), 8), bolBold, bolItalics, False)
            .AutoSize = True
        End With
    End Function

    Public Sub Refresh()
        '******************************************************************************************
        'Description:  I beleive this is the macanism by wich the search will refresh the current
        '              reference.
        'Parameters:   n/a
        'Returns:      n/a
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************
        Dim lstReference As ListViewItem = Nothing
        ' This only works when the control is not adding or editing and a row is selected.
        If strActivity = "NOACT" Then
            If IsSelected(grdReference, lstReference, False) Then
                Call UpdateControls(True)
                ' If the selected row cannot be redisplayed, the whole grid is reloaded instead of
                ' the single row.
                If Scatter(lstReference, True) Then
                    Call UpdateGrid(lstReference.Tag, False)
                Else
                    Call RefreshGrid()
                End If
                Call UpdateControls(False)
            End If
        End If
    End Sub

    Private Function RefreshControls() As Boolean
        '******************************************************************************************
        'Description: Switches the program to edit mode.
        'Parameters: n/a
        'Returns: True if the control is now in edit mode
        'Change Log
        '   Date      Programmer   Reason
        '******************************************************************************************

        Dim lstRowRef As ListViewItem = Nothing
        RefreshControls = IsSelected(grdReference, lstRowRef, True)
        If RefreshControls Then
            RefreshControls = True
            Call ValidCol("", 16, False, 0, Nothing, RefreshControls)
            If bolBusLock And RefreshControls Then
                ' The lock result becomes the return value. A failed lock leaves the activity
                ' unchanged and returns False.
                RefreshControls = RowLock(objSWCommonDB, strTableName, lstRowRef.Tag, FirstName, LastName, StationID) 'Attempts to lock the table
            End If

            If RefreshControls Then
                If Not ViewOnly Then
                    ' The activity must be "EDIT" before UpdateControls, so the controls are
                    ' enabled for editing.
                    strActivity = "EDIT" 'Bug #667 Premission didn't belong here.
                    Call UpdateControls(False)
                    ' If this check fails, CancelReference(True) runs while the activity is still
                    ' "EDIT", so the row lock taken above is released there.
                    RefreshControls = ValidCol("", 12, False, 0, Nothing, False)
                    If Not RefreshControls Then
                        Call CancelReference(True)
                    Else
                        'Nothing to do!
                    End If
                Else
                    MsgBox("This is a view only form!" & VB.Chr(13) & "Editing is not allowed!")
                    If bolBusLock Then
                        Call RowUnLock(objSWCommonDB, strTableName, lstRowRef.Tag) 'UnLock current Table record
                    End If
                    RefreshControls = False
                End If
            Else
                'Nothing to do y8et!
            End If
        Else
            'Incomplete!
        End If
    End Function

    Public Sub ResizeControl(Optional ByVal X As Single = 0, Optional ByVal Y As Single = 0)
        Dim iCtr As Object
        Dim lngTabWidth As Integer
        Dim lngTabCnt As Integer

        ' Nothing is laid out until both calculated sizes are positive.
        If lngCalcWidth > 0 And lngCalcHeight > 0 Then

            If Not (UseAsWizard) Then
                On Error Resume Next
                ' Painting of the control is suspended during layout and restored at the end.
                ' Errors from the call are ignored so layout still runs.
                LockWindowUpdate(Me.Handle)
                On Error GoTo 0
            End If
            If bolGridOnly Then 'In grid only mode, want to move splitter ALL the way to the left
                picSplitter.Left = Me.Width - 6
            End If
            If bolFormOnly Then 'In form only mode, want to move splitter ALL the way to the right
                picSplitter.Left = 0
            End If

            If Not bolFormOnly And Not bolGridOnly Then 'In form only or grid only modes, don't want to let user resize left and right
                'Want to be sure than when control is shrunk, that splitter does not go too far right
                If lngCalcWidth - (picSplitter.Left + picSplitter.Width) < 0 Then
                    ' The splitter is kept inside the calculated width. With width 800 and a
                    ' 6-pixel splitter at 798, it moves to 794.
                    picSplitter.Left = lngCalcWidth - picSplitter.Width
                End If
            End If

            'Don't want to be able to move control off form to left, fix here
            If picSplitter.Left < 0 Then
                picSplitter.Left = 3
            End If

            If Not bolGridOnly Then
                If Not bolFormOnly Then
                    ' Y = 0 means the resize came from this control, so the splitter follows the
                    ' width. Otherwise the parent form is resized to fit the splitter position.
                    If Y = 0 Then
                        'Resized from THIS Control, max in up is your proposed width, don't let it go below 50 twips from Frame1 Start
                        picSplitter.Left = Max((Me.Width - lngDefWidth - Twips2Pixel((400))), Twips2Pixel((50)))
                    Else
                        'Resized from the FORM, in this case "Control" is expected to determine the width of the form
                        Me.ParentForm.Width = picSplitter.Left + lngDefWidth + Twips2Pixel((400))
                    End If
                End If

                'Don't want to be able to make control too narrow
                If Me.ParentForm.Width < lngDefWidth + Twips2Pixel((400)) Then 'You can't shrink below this
                    ' The minimum width is enforced only in the Normal window state, so maximized
                    ' or minimized forms are left alone.
                    If Me.ParentForm.WindowState = FormWindowState.Normal Then
                        Me.ParentForm.Width = lngDefWidth + Twips2Pixel((400))
                    End If
                End If
            End If

            spVSet.ScaleHeight = Me.Height - IIf(Not UseAsWizard, BordersVertical, 0) - Twips2Pixel((30))
            spVSet.ScaleWidth = Me.Width - BordersHorizontal
            spVSet.ResizePanes(X)

            ' Sizes are clamped at 0 so a very small frame never produces a negative width or
            ' height.
            tabReference.Width = Max(Frame1.Width - BordersHorizontal, (0))
            tabReference.Height = Max((Frame1.Height - tabReference.Top - Twips2Pixel((30))) - IIf(m_blnUseDetailStatus, picDetailStatus.Height, 0), 0)
            With tabReference
                If tabReference.TabCount = 1 Then
                    .Height = tabReference.Height - 2 'Kludge to get around a flicker in the draw of the tabcontrol (hiding the border,etc.)
                    .Appearance = TabAppearance.Buttons
                    .SizeMode = TabSizeMode.Fixed
                    ' Fixed size mode is needed for ItemSize to apply. A 1-pixel header height
                    ' hides the tab strip when there is only one page.
                    .ItemSize = New Size(0, 1) 'Toggle the tabstrip off...since it is the only one
                    pnlReference.Visible = 1
                    ' The panel extends past the tab control on every side, forming the border the
                    ' hidden tab strip would otherwise draw.
                    pnlReference.SetBounds(tabReference.Left - Twips2Pixel((15 * 2)), tabReference.Top - Twips2Pixel((15 * 2)), tabReference.Width + Twips2Pixel((30 * 2)), tabReference.Height + Twips2Pixel((30 * 2)))
                Else
                    'Show the tabs again (multiple)
                    lngTabWidth = Max(Int(tabReference.Width / tabReference.TabCount) - tabReference.TabCount, 0)
                    tabReference.ItemSize = New Size(lngTabWidth, Twips2Pixel(270)) 'Set to default size
                    pnlReference.Visible = 0
                End If
                lngTabCnt = tabReference.TabPages.Count
                For iCtr = 0 To lngTabCnt - 1
                    ' Each page is sized after the tab control itself, since its height is worked
                    ' out from the tab control height.
                    tabReference.TabPages.Item(iCtr).Width = tabReference.Width - BordersHorizontal 'This has to be modified because the tab headers were moved
                    tabReference.TabPages.Item(iCtr).Height = Max((tabReference.Height - tabReference.TabPages.Item(iCtr).Top - Twips2Pixel(30 + 15)), 0)
                Next iCtr
            End With

            If bolGridOnly Then
                fraReference.Top = IIf(Not UseAsWizard, BordersVertical, 0) + Twips2Pixel((30))
                fraReference.Height = Max(fraReference.Height - IIf(Not UseAsWizard, BordersVertical, 0) - 2, 0)
                fraReference.Width = Max(fraReference.Width - VB.Int(BordersHorizontal / 2), 0)
            End If

            'IT no bug: 213
            Call ResizeUDFControls()

            If Not UseAsWizard Then
                On Error Resume Next
                ' This releases the update lock taken at the start of the resize.
                LockWindowUpdate(Nothing)
                On Error GoTo 0
            End If
        End If
    End Sub
#End Region 'End Region Me.Refresh Code

End Class
