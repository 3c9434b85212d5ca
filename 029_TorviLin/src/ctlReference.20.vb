' A partial piece of a reference-table editing control that starts drag-and-drop from field
' controls, maps keyboard accelerators to commands, opens the query builder for browsing or
' searching, and moves records between the NOACT, EDIT and ADD states held in strActivity. Field
' settings come from arrFieldProp, indexed by property row and column; column 44 holds the field's
' control. Edits pass through UpdateControls, Scatter and ValidCol, with row locks taken on
' entering EDIT and released on cancel when bolBusLock is set. Lookup validation can open a modal
' copy of the reference form so a missing value can be added.
#Region "Imports"
Imports System.Math
Imports VALROTIA_Controls
Imports VALROTIA_Lookup
Imports ValvoTo
Imports CommonDBLayer
Imports VALROTIA_Search
#End Region

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region "Controls"
#End Region

#Region "Private Variables"
#End Region

#Region "Move Events"

    ''' <summary>
    ''' Starts a drag of a field's control once the pointer has moved far enough from the last
    ''' recorded point. While a drag is already flagged, a move without the left button ends it.
    ''' </summary>
    Private Sub SW_MouseMove(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)

        If AllowMove = True Then

            ' Both last coordinates must be positive, so after SW_MouseUp zeroes them no new drag
            ' can begin until they are set again.
            If pbolDragging = False And pintLastX > 0 And pintLastY > 0 Then
                ' More than 6 units on either axis starts the drag: last point (10,10) and current
                ' (17,10) gives 7 > 6, while (16,15) gives 6 and 5 and does not.
                If (Abs(pintLastX - x)) > 6 Or (Abs(pintLastY - y)) > 6 Then
                    pbolDragging = True
                    ' The dragged control is kept in m_objDraggedControl so a drop target can tell
                    ' which field is being moved; WinForms DoDragDrop does not return until the
                    ' drag operation ends.
                    m_objDraggedControl = arrFieldProp(UniqueID, 44)
                    arrFieldProp(UniqueID, 44).DoDragDrop(arrFieldProp(UniqueID, 44), DragDropEffects.Copy)
                End If
            ElseIf pbolDragging = True Then
                ' 1048576 is the value of MouseButtons.Left, so any move reported without the left
                ' button held finishes the drag through SW_MouseUp.
                If Button <> 1048576 Then
                    Call SW_MouseUp(UniqueID, Button, x, y)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Ends any drag and clears the saved control and coordinates; the zeroed coordinates are what
    ''' block SW_MouseMove from starting another drag.
    ''' </summary>
    Private Sub SW_MouseUp(ByVal UniqueID As Object, ByVal Button As Integer, ByVal x As Single, ByVal y As Single)
        pbolDragging = False
        m_objDraggedControl = Nothing
        pintLastX = 0
        pintLastY = 0
    End Sub

#End Region

#Region "Accelerators"

    ''' <summary>
    ''' Ctrl combinations run only when the matching button is enabled and not hidden, and set
    ''' SuppressKeyPress so the key goes no further; the function keys and Escape are checked after,
    ''' whatever the modifiers.
    ''' </summary>
    Public Sub HotKeys(ByVal KeyCode As Integer, ByVal e As KeyEventArgs, Optional ByVal TabIndex As Object = Nothing)

        Dim bShift As Boolean
        Dim bCtrl As Boolean
        Dim bAlt As Boolean
        Dim lngRepsonse As Long

        bShift = e.Shift
        bCtrl = e.Control
        bAlt = e.Alt

        If bCtrl = True Or bAlt = True Then

            Select Case KeyCode

                ' Each case value is the key code combined bitwise with bCtrl; with Ctrl held True
                ' is -1, so vbKeyD And True stays 68 and matches, while with only Alt held the
                ' value is 0 and no Ctrl case matches a real key.
                Case vbKeyD And bCtrl
                    If cmdDelete.Enabled = True And Not HideDelete Then
                        Call DeleteReference()
                        e.SuppressKeyPress = True
                    End If

                Case vbKeyE And bCtrl
                    If strActivity = "NOACT" Then
                        Call RefreshControls()
                        e.SuppressKeyPress = True
                    End If

                Case vbKeyF And bCtrl
                    If cmdFind.Enabled = True Then
                        Call SearchReference(False)
                        e.SuppressKeyPress = True
                    End If

                Case vbKeyA And bCtrl
                    If cmdAdd.Enabled = True And Not HideAdd Then
                        Call AddReference(False)
                        e.SuppressKeyPress = True
                    End If

                ' Ctrl+R and Ctrl+A both add a record, differing only in the flag passed to
                ' AddReference.
                Case vbKeyR And bCtrl
                    If cmdAdd.Enabled = True And Not HideAdd Then
                        Call AddReference(True)
                        e.SuppressKeyPress = True
                    End If

                Case vbKeyP And bCtrl
                    If cmdPrint.Enabled = True Then
                        Call PrintSW.PrintForm(lblTitle.Text, Me.ParentForm, False)
                        e.SuppressKeyPress = True
                    End If

                Case vbKeyQ And bCtrl
                    If cmdQuery.Enabled = True And UseQueryBuilder = True Then
                        Call QueryBuilder()
                        e.SuppressKeyPress = True
                    End If

                Case vbKeyS And bCtrl
                    If cmdSave.Enabled = True Then
                        Call SaveReference()
                        e.SuppressKeyPress = True
                    End If

                ' Exits straight after OK2Exit so the second key check is skipped once the control
                ' may be closing.
                Case vbKeyF4 And bCtrl
                    If cmdExit.Enabled = True Then
                        Call OK2Exit(True)
                        e.SuppressKeyPress = True
                        Exit Sub
                    End If

            End Select

        End If

        ' Runs even when Ctrl or Alt was handled above, so Ctrl+F1 still shows help.
        Select Case KeyCode

            Case vbKeyF1 'Help
                Call ShowRefHelp()

            Case vbKeyF2 'Lookup
                Call ShowLookup(ctlCheck)

            Case vbKeyF5 'Refresh
                If cmdRefresh.Enabled = True Then Call Refresh()

            ' Escape asks only when cancelling is allowed, the control is not grid-only and not
            ' view-only; Yes saves, No discards, Cancel leaves the edit as it was.
            Case vbKeyEscape
                If cmdCancel.Enabled = True And bolGridOnly = False And Not ViewOnly Then
                    lngRepsonse = MsgBox("Do you wish to save your changes?", MsgBoxStyle.Exclamation Or vbYesNoCancel, "System Message")
                    If lngRepsonse = vbYes Then
                        Call SaveReference()
                        e.SuppressKeyPress = True
                    ElseIf lngRepsonse = vbNo Then
                        ' This flag is set before CancelReference so the discard runs with
                        ' m_blnDontUnloadAutoControls True.
                        m_blnDontUnloadAutoControls = True
                        Call CancelReference(True)
                        e.SuppressKeyPress = True
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Shows help only when the Help button is visible and a non-blank help file is set, passing
    ''' the stored context ID.
    ''' </summary>
    Public Sub ShowRefHelp()

        If cmdHelp.Visible = True Then
            If Len(Trim(strHelpFile)) > 0 Then
                Call CommonRef.ShowHelp(Me, strHelpFile, lngHelpContextID)
            End If
        End If

    End Sub

    Private Sub ShowLookup(ByVal Source As Control)

    End Sub

#End Region

#Region "Query Builder"


    ''' <summary>
    ''' Copies the database connections and search settings onto a new query builder form, shows it
    ''' modally over this control, then disposes it; nothing is read back.
    ''' </summary>
    Private Sub QueryBuilder()

        'declare the object
        Dim objQB As New frmQueryBuilder

        objQB.objSWCommonDB = Me.objSWCommonDB
        objQB.objRefCommonDB = Me.objRefCommonDB
        objQB.objQBCommonDB = Me.objQBCommonDB

        objQB.DBType = Me.pintDBType
        objQB.LevelToShow = Me.QBLevelToShow
        objQB.HelpFile = Me.strHelpFile
        objQB.QBContextID = Me.m_lngQBContextID
        ' InStr returns 0 when "DPS" is absent from the flags, so tab-order defaulting is on only
        ' when the flag is present.
        objQB.DefaultToTabOrder = InStr(Me.m_strFlags, "DPS") > 0
        objQB.WhereClause = Me.WhereClause
        objQB.TableNumber = Me.TableNumber
        objQB.MaxRows = Me.MaxRows
        objQB.WildChar = Me.WildChar
        objQB.Flags = Me.m_strFlags
        objQB.CustomHiddenFlags = Me.CustomHiddenFlags
        objQB.UseWhereForJoins = Me.UseWhereForJoins

        Call objQB.ShowDialog(Me)
        objQB.Dispose()

    End Sub

    ''' <summary>
    ''' Opens the query builder in search-only mode and, if it returns a non-blank WHERE clause,
    ''' reloads the grid with it. Returns True exactly when such a clause came back.
    ''' </summary>
    Private Function AdvancedFind() As Boolean

        Dim objQB As New frmQueryBuilder

        With objQB
            .objSWCommonDB = Me.objSWCommonDB
            .objQBCommonDB = Me.objQBCommonDB
            .objRefCommonDB = Me.objRefCommonDB
            .SearchOnly = True
            .DBType = Me.pintDBType
            .SQLFrom = Me.strFrom
            .LevelToShow = Me.QBLevelToShow
            .HelpFile = Me.strHelpFile
            .QBContextID = Me.m_lngAdvSearchContextID
            .DefaultToTabOrder = InStr(Me.m_strFlags, "DPS") > 0

            .WhereClause = Me.WhereClause

            ' With the DPS flag, tables 41 and 46 are searched as table 27 and tables 40 and 48 as
            ' table 31; without it, or for any other table, the control's own table number is
            ' passed.
            If (InStr(Me.m_strFlags, "DPS") > 0 And (Me.TableNumber = 41 Or Me.TableNumber = 46)) Then
                .TableNumber = 27
            ElseIf (InStr(Me.m_strFlags, "DPS") > 0 And (Me.TableNumber = 40 Or Me.TableNumber = 48)) Then
                .TableNumber = 31
            Else
                .TableNumber = Me.TableNumber
            End If

            .MaxRows = Me.MaxRows
            .WildChar = Me.WildChar
            .Flags = Me.m_strFlags
            .CustomHiddenFlags = Me.CustomHiddenFlags
            .UseWhereForJoins = Me.UseWhereForJoins

            Call .ShowDialog(Me)

            ' Appending vbNullString turns a Nothing result into an empty string before trimming;
            ' the clause is wrapped in parentheses so it can be joined with other conditions.
            If Len(Trim(.SQLWhere & vbNullString)) > 0 Then
                m_strQBWhere = "(" & .SQLWhere & ")"
            End If

            ' The FROM text is stored even when the dialog returned no WHERE clause.
            m_strQBFROM = .SQLFrom

        End With

        AdvancedFind = (Len(Trim(objQB.SQLWhere & vbNullString)) > 0)

        ' m_blnRetrieveAll is cleared so FillGrid uses the query builder criteria rather than
        ' fetching every row.
        If Len(Trim(objQB.SQLWhere & vbNullString)) > 0 Then
            m_blnRetrieveAll = False
            Call UpdateControls(True)
            If FillGrid("", "", "", False) = False Then
                MsgBox("No records retrieved based on the current search criteria!", vbExclamation, "Search Error")
                ' When the search finds nothing, the criteria are dropped and the grid refilled
                ' without them; if that also yields no rows, the control switches to adding a new
                ' record.
                m_strQBWhere = ""
                m_strQBFROM = ""
                If FillGrid("", "", "", False) = False Then Call AddReference(False)
            End If
            Call UpdateControls(False)
        End If

    End Function

#End Region

#Region "Other Methods"
    ''' <summary>
    ''' Abandons the current add or edit. bolExit is True when the cancel comes from exit handling,
    ''' and only then does an add with nothing to return to also close the control.
    ''' </summary>
    Private Sub CancelReference(ByVal bolExit As Boolean)

        Dim lstRecord As ListViewItem = Nothing

        'clear values set by earlier validcol calls
        ValidCol("", 8, False, 0, Nothing, False)

        ' An add cannot fall back to a grid row when the grid is empty or the form is form-only
        ' and defaults to new, so it stops here.
        If strActivity = "ADD" And (grdReference.Items.Count = 0 Or (FormOnly And Default2New)) Then
            If bolExit Then 'Only exit if this cancel was done from exit code
                strActivity = "NOACT"
                Call WrapCommandExit()
            End If
            Exit Sub
        End If

        ' With a selected row, the lock taken on entering EDIT is released, the state returns to
        ' NOACT and Scatter reloads the row into the controls, discarding the typed values.
        If IsSelected(grdReference, lstRecord, False) = True Then
            If bolBusLock = True And strActivity = "EDIT" Then UtilityData.RowUnLock(objSWCommonDB, strTableName, CType(lstRecord.Tag, String))
            Call UpdateControls(True)
            strActivity = "NOACT"
            Call UpdateControls(False)
            Call Scatter(lstRecord, True)
            Call UpdateControls(False)
        End If

    End Sub

    ''' <summary>
    ''' Checks a lookup field's value against its table and, when it is missing and adding is
    ''' permitted, offers to add it through a modal reference form. blnOK is set True and never
    ''' changed, so the function returns True in every path.
    ''' </summary>
    Private Function ValidCombo(ByVal v_intPropRow As Integer, Optional ByVal v_blnGoToEditOnTheFly As Boolean = False) As Boolean

        Dim v_objValue As Object
        Dim objLookup As VALROTIA_Lookup.ctlLookup
        Dim intTable As Integer
        Dim intColumn As Integer
        Dim intLastColumn As Integer
        Dim strColumn As String = ""
        Dim blnAllowAdd As Boolean
        Dim objForm As New frmRefModal
        Dim blnAddItem As Boolean
        Dim blnOK As Boolean
        Dim objRefData As DefFields

        blnOK = True

        'Only do valid combo test if we allow editing this field
        If arrFieldProp(v_intPropRow, 9) = "Y" And arrFieldProp(v_intPropRow, 33) = "N" Then

            objLookup = arrFieldProp(v_intPropRow, 44)
            v_objValue = objLookup.Value(False)

            ' Fields typed "C" in column 1 are skipped when blank; every other type is skipped
            ' when its value is 0.
            If arrFieldProp(v_intPropRow, 1) = "C" Then
                If Len(Trim(v_objValue)) = 0 Then GoTo ValidCombo_Exit
            Else
                If v_objValue = 0 Then GoTo ValidCombo_Exit
            End If

            If intColumn <= intLastColumn Then
                ' ValidComboText fills intTable, strColumn and blnAllowAdd through its arguments;
                ' those values decide the add offer and the table the modal form opens on.
                If CommonRef.ValidComboText(objSWCommonDB, objRefCommonDB, lngTableNumber, arrFieldProp(v_intPropRow, 10), v_objValue, arrFieldProp(v_intPropRow, 1), intTable, strColumn, blnAllowAdd) = False Then
                    blnAddItem = blnAllowAdd
                    ' Handlers of CheckForAddOnTheFly receive the table number and may change
                    ' blnAddItem before the user is asked.
                    RaiseEvent CheckForAddOnTheFly(intTable, blnAddItem)
                    If blnAddItem Then
                        If MsgBox("Invalid " & arrFieldProp(v_intPropRow, 8) & "!" & vbCr & vbCr & "Add to Table!", vbExclamation Or vbYesNo, "Validation Error") = vbYes Then
                            objForm = New frmRefModal
                            objRefData = New DefFields
                            objForm.objParent = Me
                            objForm.objSWCommonDB = Me.objSWCommonDB
                            objForm.objQBCommonDB = Me.objQBCommonDB
                            objForm.intDBType = Me.intDBType
                            objForm.objRefCommonDB = Me.objRefCommonDB

                            objForm.Default2New = True
                            ' The entered value is passed as a default for strColumn so the new
                            ' record starts with what the user typed.
                            objRefData.Add(strColumn, v_objValue, "")
                            objForm.objNewDefaults = objRefData
                            objForm.ExitLeft = Me.ExitLeft
                            objForm.HelpFile = Me.HelpFile
                            objForm.WildChar = Me.WildChar
                            objForm.UseQueryBuilder = Me.UseQueryBuilder
                            objForm.InitDir = Me.InitDir
                            objForm.MaxRows = Me.MaxRows
                            objForm.UseSWFields = Me.UseSWFields
                            objForm.QBLevelToShow = Me.QBLevelToShow
                            objForm.SilentCount = Me.SilentCount
                            objForm.SilentSort = Me.SilentSort
                            objForm.StationID = Me.StationID
                            objForm.FirstName = Me.FirstName
                            objForm.LastName = Me.LastName
                            objForm.Flags = Me.Flags
                            objForm.CustomTabs = Me.CustomTabs
                            objForm.TableNumber = intTable
                            objForm.Init()

                            Call objForm.ShowDialog(Me)

                            ' References on the modal form are cleared before Dispose.
                            objForm.MyIcon = Nothing
                            objForm.objSWCommonDB = Nothing
                            objForm.objRefCommonDB = Nothing
                            objForm.objParent = Nothing
                            objForm.objNewDefaults = Nothing
                            objForm.Dispose()

                            ' The lookup is refreshed first so a record added in the modal form is
                            ' in its list when the value is assigned back.
                            objLookup.Refresh()
                            objLookup.Value(False) = v_objValue
                        End If
                    End If
                End If

            End If

        End If

ValidCombo_Exit:

        ValidCombo = blnOK

    End Function

    ''' <summary>
    ''' Builds the caption label for the field at v_intRow, taking position, caption and font from
    ''' arrColumns and visibility and required colouring from arrFieldProp.
    ''' </summary>
    Private Function CreateLabel(ByRef arrColumns As Object, ByVal v_intRow As Integer) As Label

        Dim v_objLabel As New Label
        Dim v_objTabPage As TabPage

        'Set Info
        If NC(arrColumns(v_intRow, 18)) > 0 Then   'None using tabs
            ' A positive column 18 is a fixed top in twips and is converted to pixels.
            v_objLabel.Top = (Utility.Twips2Pixel(arrColumns(v_intRow, 18)))
        Else
            ' Otherwise the label stacks on the tab page named in column 20, whose Tag holds the
            ' last top used: the first label gets 12, later ones 44, 76 and so on, each 32 below
            ' the one before.
            v_objTabPage = tabReference.TabPages(arrColumns(v_intRow, 20))
            If v_objTabPage.Tag = 0 Then
                v_objLabel.Top = 12
                v_objTabPage.Tag = 12
            Else
                v_objLabel.Top = v_objTabPage.Tag + 32
                v_objTabPage.Tag = v_objLabel.Top
            End If
        End If
        With v_objLabel
            ' Every label is shifted 3 down from its computed top, so the stacked tops become 15,
            ' 47, 79.
            .Top += 3
        End With
        v_objLabel.Visible = (arrFieldProp(v_intRow, 18) = "Y")
        v_objLabel.Text = CC(arrColumns(v_intRow, 0))
        ' Tag keeps the property row so the label can be matched back to its field.
        v_objLabel.Tag = v_intRow

        ' Use the IsRequired UserMovement column to determine whether to display the label as required
        Dim bolIsRequired As Boolean
        Dim bolIsErrValidationRequired As Boolean
        ' Columns 51 and 52 hold "Y" for required and error-validation-required fields; both
        ' values go to CreateFont.
        bolIsRequired = CC(arrColumns(v_intRow, 51)) = "Y"
        bolIsErrValidationRequired = CC(arrColumns(v_intRow, 52)) = "Y"

        v_objLabel.ForeColor = SystemColors.WindowText
        ' With m_blnRedForRequired set, a field with column 2 "Y" or column 4 "A" is shown in red
        ' and also counted as required.
        If m_blnRedForRequired And (CC(arrFieldProp(v_intRow, 2)) = "Y" Or CC(arrFieldProp(v_intRow, 4)) = "A") Then
            bolIsRequired = True
            v_objLabel.ForeColor = Color.Red
        End If

        ' A blank font name falls back to Microsoft Sans Serif and a size of 0 or less falls back
        ' to 8.
        v_objLabel.Font = Utility.CreateFont(IIf(Len(CC(arrColumns(v_intRow, 49))) > 0, CC(arrColumns(v_intRow, 49)), "Microsoft Sans Serif"), _
                                             IIf(NC(arrColumns(v_intRow, 50)) > 0, NC(arrColumns(v_intRow, 50)), 8), _
                                             bolIsRequired, _
                                             bolIsErrValidationRequired, _
                                             False)

        v_objLabel.AutoSize = True

        CreateLabel = v_objLabel

    End Function
#End Region

#Region " Global Methods "

    ''' <summary>
    ''' Reloads the selected record from the database when no add or edit is in progress.
    ''' </summary>
    Public Overloads Sub Refresh() 'used in packaging

        Dim lstRecord As ListViewItem = Nothing

        If strActivity <> "NOACT" Then Exit Sub

        If IsSelected(grdReference, lstRecord, False) = True Then
            Call UpdateControls(True)
            ' When Scatter succeeds only that grid row is updated, using the record key in its
            ' Tag; otherwise the whole grid is refreshed.
            If Scatter(lstRecord, True) = True Then
                UpdateGrid(lstRecord.Tag, False)
            Else
                RefreshGrid()
            End If
            Call UpdateControls(False)
        End If

    End Sub

    ''' <summary>
    ''' Puts the selected record into EDIT mode and returns whether editing began.
    ''' </summary>
    Private Function RefreshControls() As Boolean

        Dim bolGo As Boolean
        Dim lstRecord As ListViewItem = Nothing

        If IsSelected(grdReference, lstRecord, True) Then
            bolGo = True
            ' Mode 16 clears earlier ValidCol results and can set bolGo False to stop the edit.
            Call ValidCol("", 16, False, 0, Nothing, bolGo) 'clear values set by earlier validcol calls
            If bolBusLock = True And bolGo = True Then
                ' With row locking on, editing needs a lock on the record key, recorded under the
                ' user's name and station; a failed lock returns False.
                bolGo = UtilityData.RowLock(objSWCommonDB, strTableName, lstRecord.Tag, FirstName, LastName, StationID)
            End If
            If bolGo = True Then
                If Not ViewOnly Then
                    strActivity = "EDIT"
                    Call UpdateControls(False)
                    ' Mode 12 validation runs after the controls are switched to EDIT; a False
                    ' result cancels through CancelReference, which also releases the lock.
                    bolGo = ValidCol("", 12, False, 0, Nothing, False)
                    If bolGo = False Then Call CancelReference(True)
                Else
                    ' View-only forms release the just-taken lock and return False.
                    MsgBox("This is a view only form!" & vbCr & "Editing is not allowed!")
                    If bolBusLock = True Then UtilityData.RowUnLock(objSWCommonDB, strTableName, CType(lstRecord.Tag, String))
                    bolGo = False
                End If
            End If
        End If

        RefreshControls = bolGo

    End Function
#End Region

#Region " Public Events "

#Region "CheckForAddOnTheFly"
#End Region

#End Region

#Region " Public Routine Parameters "

#Region "Reference"
    'CustomTabs holds either Boolean or list of tabs to control

#End Region

#End Region


End Class
