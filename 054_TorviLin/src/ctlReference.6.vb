' Refreshes and maintains the control's ListView of reference records and chooses which edit
' control gets focus first. RefreshGrid saves the selected row's Tag, a SysRowID, and passes it to
' FilterReference. That call sits between UpdateControls(True) and UpdateControls(False).
' UpdateGrid reads one record by SysRowID and sorts by arrSort. It then appends a new row or
' rewrites the selected one, formatting each column from arrSearch and arrFieldProp. FindFirst
' scans arrFieldProp for the topmost, then leftmost, qualifying control, focuses it and stores it
' in ctlFirst and ctlCheck.
Option Strict Off
Option Explicit On

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    Public Sub RefreshGrid()

        Dim strSave As String
        Dim lstSave As System.Windows.Forms.ListViewItem

        lstSave = Nothing
        strSave = ""

        ' If no row is selected, strSave stays empty and that empty ID is what FilterReference
        ' receives.
        If IsSelected(grdReference, lstSave, False) Then
            'Save Information
            strSave = CStr(lstSave.Tag)
        End If

        ' Keep the reload bracketed by UpdateControls(True) before and UpdateControls(False)
        ' after.
        Call UpdateControls(True)

        Call FilterReference(True, strSave, False, False)

        Call UpdateControls(False)

    End Sub

    ''' <summary>
    ''' bolAddMode chooses between appending a row for strSaveSysRowID and overwriting the currently
    ''' selected row.
    ''' </summary>
    Private Sub UpdateGrid(ByVal strSaveSysRowID As Object, ByVal bolAddMode As Boolean)

        Dim rsList As Object
        Dim lngCount As Integer
        Dim intCount As Integer
        Dim intListCount As Integer
        Dim strSQL As String
        Dim varData As Object
        Dim intColumn As Integer
        Dim lstItem As System.Windows.Forms.ListViewItem
        Dim itmX As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim strOrderBy As String
        Dim i As Integer
        Dim intArrayCount As Integer

        rsList = Nothing
        varData = Nothing
        lstItem = Nothing

        strOrderBy = ""
        ' Column 0 of arrSort holds a field and column 1 its direction, and "NONE" entries are
        ' skipped; ("Name","ASC") plus ("Code","NONE") gives "ORDER BY Name ASC, ".
        intArrayCount = UBound(arrSort, 2)
        If intArrayCount >= 0 Then
            strOrderBy = "ORDER BY "
            For i = 0 To intArrayCount
                If arrSort(1, i) <> "NONE" Then
                    strOrderBy = strOrderBy & arrSort(0, i) & " " & arrSort(1, i) & ", "
                End If
            Next i
            ' "ORDER BY " is 9 characters, so a longer string means at least one term was added
            ' and only its trailing ", " is cut; otherwise the clause is dropped.
            If Len(strOrderBy) > 9 Then
                strOrderBy = Strings.Left(strOrderBy, Len(strOrderBy) - 2)
            Else
                strOrderBy = ""
            End If
        End If

        ' The join condition, if any, is ANDed before the SysRowID match, whose value is formatted
        ' by SQLSysRowIDType for intDBType.
        strSQL = "SELECT " & strColumns & " FROM " & strFrom & " WHERE " & IIf(strJoin <> "", strJoin & " AND ", "") & CommonRef.ConvertSysRowID(strTableName, strSysRowID) & " = " & CommonRef.SQLSysRowIDType(intDBType, strSaveSysRowID, strSysRowIDType, "") & " "
        If Len(Trim(strOrderBy)) > 0 Then
            strSQL = strSQL & strOrderBy
        End If

        ' A failed query leaves the grid unchanged.
        If objSWCommonDB.OpenSQL(strSQL, rsList, Nothing, False) = False Then
            Exit Sub
        End If

        If Not IsNothing(rsList) Then
            With grdReference 'Update the SysRow ID for the newly added record
                lngCount = .Items.Count
                ' The new row is the only selected one, with the SysRowID as both text and Tag,
                ' and it becomes m_intCurrRow.
                If bolAddMode Then 'Add a list item
                    For intCount = 0 To lngCount - 1
                        .Items(intCount).Selected = False
                    Next intCount
                    lstItem = .Items.Add(strSaveSysRowID)
                    lstItem.Tag = strSaveSysRowID
                    m_intCurrRow = lstItem.Index
                    lstItem.Selected = True
                    lstItem.EnsureVisible()
                    .TopItem = lstItem
                Else 'Edit the list item
                    IsSelected(grdReference, lstItem, False)
                    m_intCurrRow = lstItem.Index
                End If
                ' Only row 0 of rsList is read; result column i maps to arrSearch row i and to
                ' subitem i + 1, since subitem 0 is the row text.
                intListCount = UBound(rsList, 2)
                For lngCount = 0 To intListCount
                    ' For N, S and A types the value goes through CheckDecrypt, then the
                    ' arrFieldProp column 27 format, then the arrSearch column 19 format.
                    If arrSearch(lngCount, 5) = "N" Or arrSearch(lngCount, 5) = "S" Or arrSearch(lngCount, 5) = "A" Then
                        varData = CommonRef.CheckDecrypt(arrSearch(lngCount, 13), rsList(0, lngCount), True, arrSearch(lngCount, 5))

                        intColumn = CommonRef.FindPropRow(arrSearch(lngCount, 0), arrFieldProp, -1)

                        If intColumn >= 0 Then
                            If Len(arrFieldProp(intColumn, 27)) > 0 Then varData = Format(varData, arrFieldProp(intColumn, 27))
                        End If

                        If Len(arrSearch(lngCount, 19)) > 0 Then
                            ' A "PERCENT" format or one containing "%" appends a sign instead of
                            ' calling Format, so 12.5 shows as "12.5%".
                            If arrSearch(lngCount, 19) = "PERCENT" Or InStr(arrSearch(lngCount, 19), "%") > 0 Then
                                varData = varData & "%"
                            Else
                                varData = Format(varData, arrSearch(lngCount, 19))
                            End If
                        End If

                    ElseIf arrSearch(lngCount, 5) = "D" Then
                        ' A "Y" in arrSearch column 14 adds the medium time after the short date.
                        If arrSearch(lngCount, 14) = "Y" Then
                            varData = Format(rsList(0, lngCount), "Short Date") & " " & Format(rsList(0, lngCount), "Medium Time")
                        Else
                            varData = Format(rsList(0, lngCount), "Short Date")
                        End If
                    ElseIf arrSearch(lngCount, 5) = "B" Then 'Check boxes
                        ' Numeric 0 shows "No" and any other number "Yes"; a text value shows
                        ' "Yes" only when it is "Y".
                        If IsNumeric(rsList(0, lngCount)) Then
                            varData = IIf(rsList(0, lngCount) = 0, "No", "Yes")
                        Else
                            varData = IIf(rsList(0, lngCount) = "Y", "Yes", "No")
                        End If
                    Else
                        varData = CommonRef.CheckDecrypt(arrSearch(lngCount, 13), rsList(0, lngCount), True, arrSearch(lngCount, 5))
                    End If

                    ' When varData is Nothing, no subitem is added or changed for that column.
                    If Not IsNothing(varData) Then
                        If bolAddMode Then 'Add a list item
                            itmX = lstItem.SubItems.Add("")
                        Else
                            itmX = lstItem.SubItems(lngCount + 1)
                        End If
                        itmX.Text = CStr(varData)
                    End If
                Next lngCount

                ' In add mode the last row is the one just added, so it is reselected and scrolled
                ' to the top.
                If bolAddMode Then
                    .Items(.Items.Count - 1).Selected = True
                    .Items(.Items.Count - 1).EnsureVisible()
                    .TopItem = .Items(.Items.Count - 1)
                End If
            End With
        End If

    End Sub

    Private Sub FindFirst(ByVal bolAdd As Boolean)

        Dim i As Integer
        Dim intNoOfRecs As Integer

        ' Focus is set only when the control shows more than the grid and has edit buttons.
        If bolGridOnly = False And bolEditButtons = True Then

            ' A preset first control is reused unless adding, when add-only fields may qualify.
            If bolFirstControlSet And Not bolAdd Then
                ctlFirst = ctlDefaultFocus
                bolctlFirstHasBeenSet = True
            Else
                'NB. Dialog box and controls are Hidden so that the first enabled and visible can be found
                ctlFirst = Nothing
                ' Starting at the tab's size lets any control inside it win the first comparison.
                Dim lngLargestY As Long = tabReference.Height
                Dim lngLargestX As Long = tabReference.Width

                intNoOfRecs = UBound(arrFieldProp, 1)
                For i = 0 To intNoOfRecs
                    If arrFieldProp(i, 17) = 0 And (arrFieldProp(i, 4) = "E" Or bolAdd) And arrFieldProp(i, 15) = "Y" And arrFieldProp(i, 18) = "Y" Then
                        ' The Len check matters because InStr returns 1 for an empty type code.
                        If InStr("C|D|N|S|A|B|M", arrFieldProp(i, 1)) > 0 AndAlso Len(arrFieldProp(i, 1)) > 0 Then
                            If IsNothing(ctlFirst) Then
                                ctlFirst = arrFieldProp(i, 44)
                            End If
                            If arrFieldProp(i, 17) = 0 Then
                                ' The smallest Top wins, with ties going to the smallest Left; at
                                ' Top 40, a control at Left 10 beats one at Left 200.
                                If lngLargestY > arrFieldProp(i, 44).Top Or (lngLargestY = arrFieldProp(i, 44).Top And lngLargestX > arrFieldProp(i, 44).Left) Then
                                    bolctlFirstHasBeenSet = True
                                    ctlFirst = arrFieldProp(i, 44)
                                    lngLargestY = arrFieldProp(i, 44).Top
                                    lngLargestX = arrFieldProp(i, 44).Left
                                End If
                            End If
                        End If
                    End If
                Next i
            End If

            ' The first tab is shown before focusing, and ctlCheck is set only if the chosen
            ' control is enabled and visible.
            tabReference.SelectedIndex = 0
            If Not IsNothing(ctlFirst) Then
                If ctlFirst.Enabled And ctlFirst.Visible Then
                    ctlFirst.Focus()
                    ctlCheck = ctlFirst
                End If
            End If
        End If

    End Sub

End Class
