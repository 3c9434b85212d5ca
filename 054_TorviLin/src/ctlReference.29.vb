Imports CommonDBLayer
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    Private Sub tabReference_Click(sender As Object, e As System.EventArgs) Handles tabReference.Click

        ' The grid scatter and both column checks run between UpdateControls(True) and
        ' UpdateControls(False), the same bracket used around searches.
        UpdateControls(True)

        ScatterUDFGrid(-2, "", tabReference.SelectedIndex, 0)

        ' MAINTAB is checked before the unnamed group, so keep this order when adding checks.
        ValidCol("MAINTAB", 2, False, 0, Nothing, False)
        ValidCol("", 3, False, 0, Nothing, False)

        UpdateControls(False)
    End Sub



    ''' <summary>
    ''' Visual Basic raises an event only inside its declaring class. These public wrappers let
    ''' other classes of the wizard fire this control's events for the host screen.
    ''' </summary>
    Public Sub WrapButtonClick(lngTableNumber As Long, strColumnName As String, ByRef r_objSW As TorviLin.clsSW)

        RaiseEvent ButtonClick(lngTableNumber, strColumnName, r_objSW)

    End Sub

    Public Sub WrapChangeBaseProperties(v_lngTableNumber As Long, r_arrFieldProp As Object, v_blnFields As Boolean, v_blnGrids As Boolean)

        RaiseEvent ChangeBaseProperties(v_lngTableNumber, r_arrFieldProp, v_blnFields, v_blnGrids)

    End Sub

    Public Sub WrapFillingOfGrid(v_lngTableNumber As Long, v_strGridName As String, v_strFieldName As String, ByRef r_objRow As Object, ByRef r_varValue As Object)

        RaiseEvent FillingOfGrid(v_lngTableNumber, v_strGridName, v_strFieldName, r_objRow, r_varValue)

    End Sub

    Public Sub WrapJustBeforeImportOfEachRecord(lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, ByRef r_blnContinueWithImportOfThisRecord As Boolean)

        RaiseEvent JustBeforeImportOfEachRecord(lngTableNumber, r_objSW, r_blnContinueWithImportOfThisRecord)

    End Sub

    Public Sub WrapSpinChange(lngTableNumber As Long, strColumnName As String, ByRef r_objSW As TorviLin.clsSW, blnSpinUp As Boolean)

        RaiseEvent SpinChange(lngTableNumber, strColumnName, r_objSW, blnSpinUp)

    End Sub

    Public Sub WrapExtraButtonClick(lngTableNumber As Long, strFieldKey As String, strFieldKeyType As String, varValue As Object, r_objSW As TorviLin.clsSW)

        RaiseEvent ExtraButtonClick(lngTableNumber, strFieldKey, strFieldKeyType, varValue, r_objSW)

    End Sub

    Public Sub WrapBeforeNew(lngTableNumber As Long, r_objSW As TorviLin.clsSW, v_blnReplicate As Boolean)

        RaiseEvent BeforeNew(lngTableNumber, r_objSW, v_blnReplicate)

    End Sub

    Public Sub WrapBeforeEdit(lngTableNumber As Long, r_objSW As TorviLin.clsSW, r_blnContinueWithEdit As Boolean)

        RaiseEvent BeforeEdit(lngTableNumber, r_objSW, r_blnContinueWithEdit)

    End Sub

    Public Sub WrapDefaultSearch(lngTableNumber As Long, arrSearch As Object)

        RaiseEvent DefaultSearch(lngTableNumber, arrSearch)

    End Sub

    Public Sub WrapJustAfterSave(lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, strActivity As String)

        RaiseEvent JustAfterSave(lngTableNumber, r_objSW, strActivity)

    End Sub

    ''' <summary>
    ''' Every argument is ByRef, so a Load handler can supply the table number, defaults, title,
    ''' init object and merge fields that the caller then uses. This holds only if the handler type
    ''' also passes them by reference.
    ''' </summary>
    Public Sub WrapLoad(ByRef r_lngTableNumber As Long, ByRef r_objNewDefaults As TorviLin.DefFields, ByRef r_Title As String, ByRef r_objSWInit As TorviLin.clsSWInit, ByRef r_colCustomMergeFields As Microsoft.VisualBasic.Collection)

        RaiseEvent Load(r_lngTableNumber, r_objNewDefaults, r_Title, r_objSWInit, r_colCustomMergeFields)

    End Sub

    Public Sub WrapLoadAfterInit(lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW)

        RaiseEvent LoadAfterInit(lngTableNumber, r_objSW)

    End Sub

    ''' <summary>
    ''' bolOK2Delete is ByRef so a handler's veto can reach the caller. This works only if the
    ''' delegate type declares that parameter ByRef too.
    ''' </summary>
    Public Sub WrapJustBeforeDelete(lngTableNumber As Long, strFieldKey As Object, strKey As String, ByRef bolOK2Delete As Boolean, v_lngParentTableNumber As Long)

        RaiseEvent JustBeforeDelete(lngTableNumber, strFieldKey, strKey, bolOK2Delete, v_lngParentTableNumber)

    End Sub

    Public Sub WrapJustAfterDelete(lngTableNumber As Long, strFieldKey As Object, strKey As String, bolOK2Delete As Boolean, v_lngParentTableNumber As Long)

        RaiseEvent JustAfterDelete(lngTableNumber, strFieldKey, strKey, bolOK2Delete, v_lngParentTableNumber)

    End Sub

    ''' <summary>
    ''' OK2Merge is ByRef so a handler can refuse the change. WrapJustBeforeReplace below passes its
    ''' flag under the same name.
    ''' </summary>
    Public Sub WrapJustBeforeMerge(lngTableNumber As Long, strFieldKey As String, strKey As String, OriginalValue As Object, NewValue As Object, ByRef OK2Merge As Boolean)

        RaiseEvent JustBeforeMerge(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)

    End Sub

    Public Sub WrapJustBeforeReplace(lngTableNumber As Long, strFieldKey As String, strKey As String, OriginalValue As Object, NewValue As Object, ByRef OK2Merge As Boolean)

        RaiseEvent JustBeforeReplace(lngTableNumber, strFieldKey, strKey, OriginalValue, NewValue, OK2Merge)

    End Sub

    Public Sub WrapJustBeforeSave(lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, strActivity As String)

        RaiseEvent JustBeforeSave(lngTableNumber, r_objSW, strActivity)

    End Sub

    Public Sub WrapJustBeforeLock(lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, strActivity As String, ByRef r_blnLock As Boolean)

        RaiseEvent JustBeforeLock(lngTableNumber, r_objSW, strActivity, r_blnLock)

    End Sub

    Public Sub WrapUnload(lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, ByRef r_blnContinueWithUnload As Boolean)

        RaiseEvent UnLoad(lngTableNumber, r_objSW, r_blnContinueWithUnload)

    End Sub

    Public Sub WrapReCalc(lngTableNumber As Long, bolCheckAll As Boolean, strColumnName As String, r_objSW As TorviLin.clsSW, strActivity As String)

        RaiseEvent ReCalc(lngTableNumber, bolCheckAll, strColumnName, r_objSW, strActivity)

    End Sub

    Public Sub WrapSWGotFocus(lngTableNumber As Long, strColumnName As String, ByRef r_objSW As TorviLin.clsSW, strActivity As String)

        RaiseEvent SWGotFocus(lngTableNumber, strColumnName, r_objSW, strActivity)

    End Sub

    Public Sub WrapValidInput(lngTableNumber As Long, bolCheckAll As Boolean, strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByRef bolValid As Boolean, strActivity As String)

        RaiseEvent ValidInput(lngTableNumber, bolCheckAll, strColumnName, r_objSW, bolValid, strActivity)

    End Sub

    Public Sub WrapJustBeforeLetterMerge(v_lngTableNumber As Long, v_lngLetterID As Long, v_strRowID As String, v_strLetterSubject As String, v_strLetterBody As String, v_blnEMail As Boolean, v_blnPrint As Boolean, v_blnFirstTime As Boolean)

        RaiseEvent JustBeforeLetterMerge(v_lngTableNumber, v_lngLetterID, v_strRowID, v_strLetterSubject, v_strLetterBody, v_blnEMail, v_blnPrint, v_blnFirstTime)

    End Sub

    Public Sub WrapJustBeforeCancel(lngTableNumber As Long, ByRef r_objSW As TorviLin.clsSW, strActivity As String)

        RaiseEvent JustBeforeCancel(lngTableNumber, r_objSW, strActivity)

    End Sub

    Public Sub WrapFillUDFGrid(v_lngTableNumber As Long, v_strGridName As String, r_objSW As TorviLin.clsSW, ByRef r_arrdata As Object)

        RaiseEvent FillUDFGrid(v_lngTableNumber, v_strGridName, r_objSW, r_arrdata)

    End Sub

    Public Sub WrapCheckForAddOnTheFly(v_lngTableNumber As Long, ByRef OK2Add As Boolean)

        RaiseEvent CheckForAddOnTheFly(v_lngTableNumber, OK2Add)

    End Sub

    Public Sub WrapCheckForLookup(v_lngTableNumber As Long, ByRef OK2ForLookup As Boolean, ByRef r_blnReadOnly As Boolean)

        RaiseEvent CheckForLookup(v_lngTableNumber, OK2ForLookup, r_blnReadOnly)

    End Sub

    Public Sub WrapAfterLetterAdd(v_lngTableNumber As Long, v_lngLetterID As Long, v_strRowID As String)

        RaiseEvent AfterLetterAdd(v_lngTableNumber, v_lngLetterID, v_strRowID)

    End Sub

    'SW_ScreenWizard_2.4.2.6278 BEGIN
    'SW_ScreenWizard_2.4.2.6278 END

#Region " Windows Form Designer generated code "

    Private Sub cmdAddDup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDup.Click
        AddReference(True)
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeleteReference()
    End Sub
    Private Sub grdReference_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdReference.KeyDown
        HotKeys(e.KeyCode, e, Nothing)

        ' HotKeys sees every key first. Delete then removes the record only when the Delete button
        ' is not hidden.
        If e.KeyCode = System.Windows.Forms.Keys.Delete And Not HideDelete Then DeleteReference()

    End Sub
    ' Event - cmdCancel.Buttonclick
    '
    ' This event occurs when the user presses the Cancel button on their
    ' toolbar.  It asks the user if they would like to save their changes.
    ' If the user responds "Yes" then a call to the SaveReference procedure
    ' takes place.  If the user responds "No", a call is made to the CancelReference
    ' procedure.
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim bolAns As Long

        bolAns = MsgBox("Do you wish to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation, "System Message")
        ' Yes saves and No discards. Cancel closes the prompt and leaves the record in edit.
        Select Case bolAns
            Case MsgBoxResult.Yes
                SaveReference()
            Case MsgBoxResult.No
                CancelReference(True)
        End Select
        Exit Sub

    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        SaveReference()
    End Sub
    'SWRefresh
    Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Refresh()
    End Sub
    Private Function SearchReference(Optional ByVal v_blnDefault2Search As Boolean = False) As Boolean
        ' Event - cmdFind.Buttonclick
        '
        ' This event occurs when the user presses the Find button on their
        ' toolbar.  A call to the ShowSearch procedure of the frmSearch
        ' form takes place displaying the search form where the user enters
        ' the desired search criteria.
        ' Once the ShowSearch procedure has been executed, a second function,
        ' FilterReference, to the reference table and the Controls are updated.
        ' If no matches in the Database were returned then the variable
        ' strCriteria is set to the value entered by the user which was returned
        ' from the frmSearch screen.  If the
        ' user re-executes the FilterReference procedure with only the search
        ' criteria returned, then the search criteria needs to be changed to 'Equals'
        ' instead of 'Like' based on the StrComp.  Then the search criteria is
        ' redisplayed and the ShowSearch procedure of the frmSearch screen
        ' is redisplayed to alert the user as to the search results being returned.

        Dim intInd As Integer
        Dim bolFound As Boolean
        Dim blnReply As Boolean
        Dim frm As New frmSearch

        'SWRefresh
        On Error Resume Next
        ' Disabling can fail without stopping the search because errors are ignored for this one
        ' line. Both exits from the loop below reach the re-enable near the end.
        Me.Enabled = False
        On Error GoTo 0

        ' Shows the search dialog again until the user cancels it or FilterReference returns rows.
        ' After an empty result the criteria are cleared and a fresh frmSearch is built, so the
        ' next pass starts blank.
        While True

            With frm
                'UPGRADE_WARNING: Couldn't resolve default property of object Me.ParentForm.Icon. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .MyIcon = Me.ParentForm.Icon
                .arrSearch = arrSearch
                'UPGRADE_WARNING: Couldn't resolve default property of object lblTitle.Caption. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .strTitle = lblTitle.Text
                .MaxRows = MaxRows
                .HelpFile = strHelpFile
                .SearchContextID = m_lngSearchContextID
                .SearchByOR = m_blnSearchByOR            ' SW_ScreenWizard_2.4.2.6278
                .objRefCommonDB = objRefCommonDB         ' SW_ScreenWizard_3110 moved fix from SW_AdminWiz_3049
                .objSWCommonDB = objSWCommonDB          'SWID 10291
                .intDBType = intDBType                  ' SW_ScreenWizard_2.4.2.6278
                .TableNumber = TableNumber
                .WildChar = WildChar
                'UPGRADE_WARNING: Couldn't resolve default property of object m_strFlags. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .Flags = m_strFlags
                .ShowSearch()               ' display the search screen
                .ShowDialog(Me)         'SWID 10291
                blnReply = .OK2Search       ' returns if the user has selected the OK button
                If .OK2Search Then                      ' an OK to search, then...
                    ' The query-builder WHERE, FROM and advanced-find name are emptied before the
                    ' dialog's criteria are applied, and the dialog's OR setting is kept.
                    m_strQBWhere = ""
                    QBAdvFindName = ""
                    'SW_ScreenWizard_2.4.2.6278 BEGIN
                    m_strQBFROM = ""
                    m_blnSearchByOR = .SearchByOR
                    'SW_ScreenWizard_2.4.2.6278 END
                    arrSearch = .arrSearch      ' get the search criteria and row count
                    ' The row limit chosen in the dialog becomes the control's limit for later
                    ' searches.
                    MaxRows = .MaxRows
                    ' A search from the dialog is a filtered fetch, so the retrieve-all state set
                    ' by RetrieveAll is dropped here.
                    m_blnRetrieveAll = False
                    UpdateControls(True)                ' display the inputted Data
                    If Not FilterReference(.ResetSearch, "", bolFound, v_blnDefault2Search) Then
                        MsgBox("No records retrieved based on the current search criteria!", MsgBoxStyle.Exclamation, "Search Error")

                        For intInd = 0 To UBound(arrSearch, 1)

                            arrSearch(intInd, 1) = ""
                            arrSearch(intInd, 2) = ""
                            arrSearch(intInd, 3) = ""
                            ' Each row keeps its column 5 but has columns 1 to 3 cleared. Column 4
                            ' becomes "L" when the column-5 value occurs within "C,M", and "E"
                            ' otherwise. The same reset is repeated in RetrieveAll, so change both
                            ' together.
                            arrSearch(intInd, 4) = IIf(InStr("C,M", arrSearch(intInd, 5)) > 0, "L", "E")
                        Next

                        UpdateControls(False)                ' display the inputted Data
                        'UPGRADE_NOTE: Object frm may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                        frm.Dispose()
                        frm = Nothing
                        ' A new form replaces the used one, so the next pass does not reuse a
                        ' closed dialog.
                        frm = New frmSearch

                    Else
                        Exit While          'SWID 10291
                    End If
                Else                                    'SWID 10291
                    Exit While
                End If
            End With
        End While

        ' This runs only when the caller asked for a default search and FilterReference reported a
        ' find. If the reset filter then fails, a new record is started instead. The handlers in
        ' this control never pass True.
        If v_blnDefault2Search And bolFound Then
            If Not FilterReference(True, "", False, False) Then AddReference(False)
        End If

        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        '(SW 20060112)BEGIN        
        ' Set returnto record no to first record
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        m_intCurrRow = 0
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
        '(SW 20060112)End
        '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

        UpdateControls(False)                ' hide the inputted Data

        'UPGRADE_NOTE: Object frm may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        frm.Dispose()
        frm = Nothing

        'SWRefresh BEGIN
        On Error Resume Next
        Me.Enabled = True
        On Error GoTo 0
        ' Runs after the control is enabled again, whether or not the search returned anything.
        FindFirst(False)
        'SWRefresh END

        ' Return with whether any data or not:
        SearchReference = blnReply
    End Function
    Private Sub cmdFind_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFind.ButtonClick
        SearchReference()
    End Sub
    Private Sub FindToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FindToolStripMenuItem.Click
        SearchReference()
    End Sub
    Private Sub RetrieveAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RetrieveAllToolStripMenuItem.Click
        RetrieveAll()
    End Sub
    Private Sub RetrieveAll()
        ' Event - Retrieving All
        '
        ' This subroutine sets up the search array to retrieve all of
        ' the records based on the search table and key and then retrieves
        ' all of these records based on the standard field subroutine.  A
        ' message box is displayed to alert the user on the purpose of
        ' this subroutine.

        Dim bolReply As Boolean
        Dim intResult As Integer
        Dim intRow As Integer

        intResult = MsgBox("Retrieve all records - some slowdown may occur?" & vbCr & vbCr & "Continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Retrieving All")
        ' Only Yes continues; any other answer leaves the grid and search criteria untouched.
        If intResult = vbYes Then
            ' SilentCount is forced on for the whole fill and restored from bolReply afterwards,
            ' so the caller's setting survives a retrieve-all.
            bolReply = SilentCount
            SilentCount = True

            'force grid to values - to re-paint with filter values
            UpdateControls(True)
            '--- loop through all the rows in the search array and clear them out ---

            For intRow = 0 To UBound(arrSearch, 1)

                ' Search rows are cleared before the fill, so FillGrid sees no criteria. arrSearch
                ' must already be a two-dimensional array, because UBound fails on Nothing.
                arrSearch(intRow, 1) = ""
                arrSearch(intRow, 2) = ""
                arrSearch(intRow, 3) = ""
                arrSearch(intRow, 4) = IIf(InStr("C,M", arrSearch(intRow, 5)) > 0, "L", "E")
            Next intRow

            ' Set before FillGrid so the fill runs as a retrieve-all. It is turned back off when
            ' nothing is returned, before a blank record is added.
            m_blnRetrieveAll = True

            If Not FillGrid("", "", "", False) Then
                MsgBox("No records retrieved based on the current search criteria!", MsgBoxStyle.Exclamation, "Search Error")
                m_blnRetrieveAll = False
                AddReference(False)
            End If
            UpdateControls(False)
            SilentCount = bolReply

        End If
    End Sub
    Private Sub cmdAdd_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.ButtonClick
        AddReference(False)
    End Sub
    Private Sub AddToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        AddReference(False)
    End Sub
    Private Sub ReplicateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplicateToolStripMenuItem.Click
        AddReference(True)
    End Sub

    Private Sub FieldAttributes(v_intPropRow As Long, v_blnIsGrid As Boolean)
        Dim objControl As Object
        Dim fldTemp As System.Windows.Forms.Label
        Dim frm As frmAttributes
        Dim strSQL As String
        Dim objArraySet As CommonDBLayer.Arrayset

        frm = New frmAttributes

        objArraySet = Nothing

        With frm
            ' get the current values and pass them to the attributes form
            'UPGRADE_WARNING: Couldn't resolve default property of object Me.ParentForm.Icon. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .MyIcon = Me.ParentForm.Icon
            .ParentRef = Me
            .PropRow = v_intPropRow
            .IsGrid = v_blnIsGrid

            If v_blnIsGrid Then
                'UPGRADE_WARNING: Couldn't resolve default property of object arrGridProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                objControl = arrGridProp(v_intPropRow, 13)
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                objControl = arrFieldProp(v_intPropRow, 44)
            End If

            If Not v_blnIsGrid Then
                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .FieldName = arrFieldProp(v_intPropRow, 0)
                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .SLabel = arrFieldProp(v_intPropRow, 8)
                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .Desc = arrFieldProp(v_intPropRow, 11)
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object arrMasterGrids(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object arrMasterGrids(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .FieldName = "Grid (" & arrMasterGrids(v_intPropRow, 15) & ")"
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not v_blnIsGrid AndAlso arrFieldProp(v_intPropRow, 1) = "M" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If arrFieldProp(v_intPropRow, 29) = "N" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object arrFieldProp(). Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    fldTemp = arrFieldProp(v_intPropRow, 45)
                    'UPGRADE_WARNING: Couldn't resolve default property of object objControl.Top. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .lngTop = objControl.Top - fldTemp.Height - 3
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object objControl.Top. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .lngTop = objControl.Top
                End If
            Else
                If Not v_blnIsGrid Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object objControl.Top. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .lngTop = objControl.Top
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object objControl.Top. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .lngTop = objControl.Top
                End If
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object objControl.Left. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .lngLeft = objControl.Left
            'UPGRADE_WARNING: Couldn't resolve default property of object objControl.Width. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .lngWidth = objControl.Width
            'UPGRADE_WARNING: Couldn't resolve default property of object objControl.Height. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .lngHeight = objControl.Height
            'UPGRADE_WARNING: Couldn't resolve default property of object objControl.TabIndex. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .lngTabIndex = objControl.TabIndex

            'SW_ScreenWizard_6434 BEGIN

            If Not v_blnIsGrid Then strSQL = "SELECT LabelWidth FROM RefColumn WHERE Tab_LinkID = " & Me.TableNumber & " AND Col_ID = " & arrFieldProp(v_intPropRow, 10)
            ' LabelWidth is set only for a field when the query succeeds and returns a row; otherwise the
            ' attributes form keeps its own default.
            If Not v_blnIsGrid AndAlso objRefCommonDB.OpenArraySet(strSQL, objArraySet) Then
                If Not objArraySet.IsEmptySet Then
                    .LabelWidth = CLng(objArraySet.DefField("LabelWidth").Value(-1))
                End If
            End If
            'SW_ScreenWizard_6434 END

            .Text = "Properties"
            .SnapToIncr = Me.SnapToIncr
            ' Modal, so the form's changes are applied before this method returns and releases it.
            .ShowDialog(Me)
        End With

        'UPGRADE_NOTE: Object frm may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.2019/commoner/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        frm.Dispose()
        frm = Nothing

    End Sub

#End Region

#Region " Windows Form Designer generated code "
    ' SW_ScreenWizard_2.4.2.6278
#End Region

End Class
