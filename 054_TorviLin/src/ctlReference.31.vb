' Context-menu handlers for the reference control's field editors and child grids, all driven by
' the shared ctlCheck, the control the menu was opened on, whose Tag is its row index into
' arrFieldProp or arrGridProp. Field menu opening enables cut, copy, paste, undo and refresh from
' the field's type code and flags, and the clipboard handlers work on ctlCheck's selected text.
' Undo and refresh re-read the field's stored value for the row selected in grdReference and write
' it back through the editor matching the type code. Grid menu opening shows actions from
' arrGridProp flags and routes clicks to shared routines with the same index, and grid widths are
' saved back as twips.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports VBPrinting

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

#Region "Global Declarations"

#End Region

#Region "Fields Attributes"

    ''' <summary>
    ''' When ctlCheck is Nothing no item state is touched, so the menu keeps whatever the previous
    ''' opening set.
    ''' </summary>
    Private Sub FieldAttr_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles FieldAttr.Opening

        Dim intIndex As Integer
        Dim bolLookupRefresh As Boolean = False
        Dim bolChildTable As Boolean = False
        Dim bolOptional As Boolean

        If Not IsNothing(ctlCheck) Then

            FieldAttr_Properties.Visible = Me.AllowMove

            FieldAttr_Refresh.Visible = False
            intIndex = NC(ctlCheck.Tag)

            ' InStr returns a positive position when the code is in the list, e.g. "F" gives 5,
            ' disabling cut, copy, paste and undo; an empty code also counts, since InStr with an
            ' empty search string returns 1.
            bolOptional = InStr("U,P,F,I,O,H,Z,T,L", arrFieldProp(intIndex, 1)) > 0
            FieldAttr_Cut.Enabled = (bolCheckControl And Not bolOptional)
            FieldAttr_Copy.Enabled = (bolCheckControl And Not bolOptional)

            ' The VB And does not short-circuit, so the clipboard is read on every opening even
            ' when the field already rules paste out.
            FieldAttr_Paste.Enabled = VB.Len(System.Windows.Forms.Clipboard.GetText) > 0 And bolCheckControl And Not bolOptional

            FieldAttr_Undo.Enabled = (bolCheckControl And Not bolOptional)

            FieldAttr_Lookup.Visible = False

            If InStr("C,M,D,N", arrFieldProp(intIndex, 1)) > 0 _
            And arrFieldProp(intIndex, 16) = "N" _
            And arrFieldProp(intIndex, 9) = "N" Then
            End If

            FieldAttr_Refresh.Visible = False

            ' Refresh is offered only for C or N fields whose column 9 flag is "Y", which
            ' UnDoField edits through a lookup control.
            If (arrFieldProp(intIndex, 1) = "C" Or arrFieldProp(intIndex, 1) = "N") _
            And arrFieldProp(intIndex, 9) = "Y" Then
                FieldAttr_Refresh.Visible = True
                bolLookupRefresh = True
            End If

            ToolStripSeparator2.Visible = False
            ' The separator shows only when something after it is in use: the properties item
            ' under AllowMove or the lookup refresh item.
            If Me.AllowMove Or bolChildTable Or bolLookupRefresh Then
                ToolStripSeparator2.Visible = True
            End If

        End If

    End Sub

    Private Sub FieldAttr_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FieldAttr_Properties.Click

        ' False marks a field call; the grid properties handler passes True for the same routine.
        FieldAttributes(ctlCheck.Tag, False)

    End Sub

    Private Sub FieldAttr_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FieldAttr_Refresh.Click

        ' After repainting, the stored value is reloaded, discarding unsaved edits to this field.
        ctlCheck.Refresh()

        UnDoField(ctlCheck)

    End Sub

    Private Sub FieldAttr_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FieldAttr_Cut.Click

        ' With no activity, RefreshControls is tried first; the second test rereads strActivity,
        ' so the cut proceeds only if that call changed it.
        If strActivity = "NOACT" Then
            RefreshControls()
        End If

        If strActivity <> "NOACT" Then

            If Not IsNothing(ctlCheck) Then

                ' A selection of only spaces is ignored; clearing the selected text after copying
                ' it is what makes this a cut.
                If VB.Len(Trim(ctlCheck.SelText)) > 0 Then
                    System.Windows.Forms.Clipboard.Clear()
                    System.Windows.Forms.Clipboard.SetText(ctlCheck.SelText)
                    ctlCheck.SelText = ""

                    ' Paste is enabled at once because the clipboard now holds text, without
                    ' waiting for the next opening.
                    FieldAttr_Paste.Enabled = True
                End If

            End If

        End If

    End Sub

    Private Sub FieldAttr_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FieldAttr_Copy.Click

        If Not IsNothing(ctlCheck) Then

            If VB.Len(Trim(ctlCheck.SelText)) > 0 Then
                System.Windows.Forms.Clipboard.Clear()
                System.Windows.Forms.Clipboard.SetText(ctlCheck.SelText)

                FieldAttr_Paste.Enabled = True
            End If

        End If

    End Sub

    Private Sub FieldAttr_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FieldAttr_Paste.Click

        If strActivity = "NOACT" Then
            RefreshControls()
        End If

        If strActivity <> "NOACT" Then
            ' Any error raised while assigning the clipboard text is ignored, and normal error
            ' handling is restored right after.
            On Error Resume Next
            ctlCheck.SelText = System.Windows.Forms.Clipboard.GetText
            On Error GoTo 0
        End If

    End Sub

    Private Sub FieldAttr_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FieldAttr_Undo.Click

        UnDoField(ctlCheck)

    End Sub

    ''' <summary>
    ''' Does nothing unless a row is selected in grdReference; the query returns the one column for
    ''' that row, so arrModify(0, 0) is the stored value.
    ''' </summary>
    Private Sub UnDoField(ByVal Source As System.Windows.Forms.Control)

        Dim strModify As String
        Dim arrModify As Object = Nothing

        Dim strType As String
        Dim intIndex As Integer
        Dim lvSelected As ListViewItem = Nothing

        If IsSelected(grdReference, lvSelected, False) Then

            ' E.g. table Cust and column Name give "SELECT Cust.Name FROM <scatter tables> WHERE
            ' <row id> = <selected Tag>", the Tag formatted for the database type.
            strModify = "SELECT " & strTableName & "." & arrFieldProp(Source.Tag, 0) & _
                " FROM " & strScatterTables & " " & _
                "WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(intDBType, lvSelected.Tag, strSysRowIDType, "")

            ' The join is appended with AND because the WHERE clause is always present.
            If VB.Len(Trim(strScatterJoin)) > 0 Then
                strModify &= " AND " & strScatterJoin
            End If

            ' On a failed query the editor keeps its current value.
            If Not objSWCommonDB.OpenSQL(strModify, arrModify, Nothing, False) Then
                Exit Sub
            End If

            intIndex = Source.Tag
            strType = arrFieldProp(intIndex, 1)

            ' Each case casts Source to the editor class for its type code; with Option Strict Off
            ' the cast is implicit and a mismatched control raises an invalid cast.
            Select Case strType
                Case "M"
                    Dim ctlMemo As VBP_Controls.ctlMemo

                    ctlMemo = Source
                    ' Column 12 of the field row is passed to CheckDecrypt with the value, the
                    ' same as for the other text and numeric editors.
                    ctlMemo.Text = CheckDecrypt(arrFieldProp(intIndex, 12), CC(arrModify(0, 0)), Nothing, "")

                Case "C"
                    If arrFieldProp(intIndex, 9) <> "Y" Then
                        Dim ctlTextbox As VBP_Controls.clsTextBox

                        ctlTextbox = Source
                        ctlTextbox.Text = CheckDecrypt(arrFieldProp(intIndex, 12), CC(arrModify(0, 0)), Nothing, "")

                    Else

                        Dim ctlLookup As VBP_Lookup.ctlLookup

                        ctlLookup = Source
                        ' A missing value gives "" for C lookups, while numeric lookups get 0, and
                        ' the raw value is passed without CC.
                        If Not IsNothing(arrModify(0, 0)) Then
                            ctlLookup.Value = CheckDecrypt(arrFieldProp(intIndex, 12), arrModify(0, 0), Nothing, "")
                        Else
                            ctlLookup.Value = ""
                        End If

                    End If

                Case "D"
                    Dim ctlDate As VBP_Controls.ctlDateBox
                    ctlDate = Source
                    ' Dates are assigned as read, without CheckDecrypt.
                    ctlDate.Value = arrModify(0, 0)

                Case "N", "S", "A"
                    If arrFieldProp(intIndex, 9) <> "Y" Then

                        Dim ctlDouble As VBP_Controls.ctlDoubleBox

                        ctlDouble = Source
                        ctlDouble.Value = CheckDecrypt(arrFieldProp(intIndex, 12), NC(arrModify(0, 0)), Nothing, "")

                    Else

                        Dim ctlLookup As VBP_Lookup.ctlLookup

                        ctlLookup = Source
                        If Not IsNothing(arrModify(0, 0)) Then
                            ctlLookup.Value = CheckDecrypt(arrFieldProp(intIndex, 12), arrModify(0, 0), Nothing, "")
                        Else
                            ctlLookup.Value = 0
                        End If

                    End If

                Case "B"

                    ' This local shadows the class field ctlCheck for the rest of the case.
                    Dim ctlCheck As System.Windows.Forms.CheckBox

                    ctlCheck = Source

                    ' Blank is unchecked and "Y" gives 1, which converts to True; any other text
                    ' gives 0 and unchecks.
                    If CC(arrModify(0, 0)) = "" Then
                        ctlCheck.Checked = False
                    Else
                        ctlCheck.Checked = IIf(CC(arrModify(0, 0)) = "Y", 1, 0)
                    End If

            End Select

            ' Revalidates the reloaded column by its name from column 0.
            ValidCol(arrFieldProp(Source.Tag, 0), 3, False, 0, Nothing, Nothing)

        End If

    End Sub

#End Region

#Region "Grid Attributes"

    ''' <summary>
    ''' A "Y" in column 0 hides every data action; e.g. column 0 "N" with column 5 "Y" hides Add,
    ''' Replicate and their separator but shows Open.
    ''' </summary>
    Private Sub GridAttr_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridAttr.Opening

        If Not IsNothing(ctlCheck) Then

            Dim intIndex As Integer = ctlCheck.Tag()

            GridAttr_Add.Visible = (arrGridProp(intIndex, 0) <> "Y" And arrGridProp(intIndex, 5) <> "Y")
            GridAttr_Replicate.Visible = (arrGridProp(intIndex, 0) <> "Y" And arrGridProp(intIndex, 6) <> "Y" And arrGridProp(intIndex, 5) <> "Y")
            GridAttr_SepAdd.Visible = (arrGridProp(intIndex, 0) <> "Y" And arrGridProp(intIndex, 5) <> "Y")

            GridAttr_Open.Visible = arrGridProp(intIndex, 0) <> "Y"

            GridAttr_Delete.Visible = (arrGridProp(intIndex, 0) <> "Y" And arrGridProp(intIndex, 7) <> "Y")
            ' Print and its separator both follow column 8, while Delete follows column 7.
            GridAttr_SepDelete.Visible = (arrGridProp(intIndex, 0) <> "Y" And arrGridProp(intIndex, 8) <> "Y")
            GridAttr_Print.Visible = (arrGridProp(intIndex, 0) <> "Y" And arrGridProp(intIndex, 8) <> "Y")
            GridAttr_SepPrint.Visible = Me.AllowMove

            GridAttr_Properties.Visible = Me.AllowMove
            GridAttr_SaveGridCoord.Visible = Me.AllowMove

        End If

    End Sub

#End Region

#Region "Popup Menu"

    Private Sub PopupGridMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PopupGridMenu.Opening

        PopupGridMenu_SaveGridCoord.Visible = Me.AllowMove

    End Sub

    Private Sub PopupGridMenu_SaveGridCoord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PopupGridMenu_SaveGridCoord.Click

        SaveGridCoordinates()

    End Sub

    ''' <summary>
    ''' Writes the grid width, less 12 pixels, to RefParent, then each column width to RefGrid,
    ''' stopping at the first failed statement without undoing earlier updates.
    ''' </summary>
    Private Sub SaveGridCoordinates()

        Dim strSQL As String
        Dim intUBound As Integer
        Dim intCol As Integer

        strSQL = "UPDATE RefParent" & " " & _
            "SET LeftGridWidth = " & Pixel2Twips(grdReference.Width - 12) & " " & _
            "WHERE Tab_LinkID = " & TableNumber
        If Not objRefCommonDB.ExecuteSQL(strSQL) Then
            MsgBox("Error During Save!" & Chr(13) & Err.Description, MsgBoxStyle.Critical, "Screen Wizard")
            Exit Sub
        End If

        If Not IsNothing(arrSort) Then

            ' arrSort holds one column per grid column in its second dimension, so UBound gives
            ' the count minus one.
            intUBound = UBound(arrSort, 2)

            For intCol = 0 To intUBound
                ' Grid column intCol + 1 pairs with arrSort column intCol, so grid column 0 is
                ' never saved; rows 3 and 4 hold Col_ID and Grid_Ref.
                strSQL = "UPDATE RefGrid" & " SET " & _
                    "CSize = " & Pixel2Twips(grdReference.Columns(intCol + 1).Width) & " " & _
                    "WHERE Tab_LinkID = " & TableNumber & " AND Col_ID = " & arrSort(3, intCol) & " AND " & _
                    "Grid_Ref = " & arrSort(4, intCol)
                If Not objRefCommonDB.ExecuteSQL(strSQL) Then
                    MsgBox("Error During Save!" & Chr(13) & Err.Description, MsgBoxStyle.Critical, "Screen Wizard")
                    Exit Sub
                End If
            Next

        End If

        ' Also shown when arrSort is Nothing and only the width was saved.
        MsgBox("Grid Coordinates Saved!", MsgBoxStyle.Exclamation, "Screen Wizard")

    End Sub

    Private Sub GridAttr_Properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridAttr_Properties.Click

        If Not IsNothing(ctlCheck) Then

            FieldAttributes(ctlCheck.Tag, True)

        End If

    End Sub

    Private Sub GridAttr_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridAttr_Add.Click

        Dim intIndex As Integer = ctlCheck.Tag

        AddGridRow(intIndex)

    End Sub

    Private Sub GridAttr_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridAttr_Delete.Click

        Dim intIndex As Integer = ctlCheck.Tag

        DeleteChildRow(intIndex)

    End Sub

    Private Sub GridAttr_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridAttr_Open.Click

        Dim intIndex As Integer = ctlCheck.Tag

        ' Open and Replicate share OpenGridRow, differing only in the Boolean.
        OpenGridRow(intIndex, False)

    End Sub

    Private Sub GridAttr_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridAttr_Print.Click

        Dim intIndex As Integer = ctlCheck.Tag

        ' The report title joins the label with the selected tab's text; column 13 of the grid row
        ' is passed alongside it.
        PrintReportSubGrid(lblTitle.Text & ":  " & tabReference.TabPages(tabReference.SelectedIndex).Text, arrGridProp(intIndex, 13), True)

    End Sub

    Private Sub GridAttr_Replicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridAttr_Replicate.Click

        Dim intIndex As Integer = ctlCheck.Tag

        OpenGridRow(intIndex, True)

    End Sub

    Private Sub GridAttr_SaveGridCoord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridAttr_SaveGridCoord.Click

        Dim intIndex As Integer = ctlCheck.Tag

        ' Saves the child grid's layout by index, separate from SaveGridCoordinates, which saves
        ' grdReference.
        SaveUDFGridCoord(intIndex)

    End Sub

#End Region

End Class
