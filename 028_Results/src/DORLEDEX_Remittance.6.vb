' Handles the remittance form's two grids: contribution lines in ug2 and invoice payment lines in
' ugInv. Code cells are shown as "code · description" text, built by pairing a code with column 1
' of its dropdown's data. The two clear buttons each blank one row and subtract that row's amount
' from the running total. Saving goes in a fixed order: validate, insert one payment header, then
' insert detail rows under its new ID. Each contribution line is split by percentage into one
' detail row per split, rounded to cents so the parts add up to the line amount. While cells are
' written in code, IncDecNoEvents(1, ...) and IncDecNoEvents(-1, ...) calls bracket the writes.
Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    Public Sub ViewSplitOnRow(ByVal v_intRow As Integer)
        Dim frmA As ListViewForm
        Dim strCurrent As String
        Dim strRet As String = ""

        frmA = New ListViewForm()

        ' Each label joins the stored code and its description with a middle dot (Chr(183)); for
        ' example, code "GEN" with description "General" becomes "GEN · General".
        With ug2.Rows(v_intRow)

            strCurrent = QBIGlobals.NullB(.Cells(ContribTypeCol).Value())
            strRet = FindColumnInADropdown(udropType, strCurrent, 1)
            frmA.m_strSVType = strCurrent & " " & Chr(183) & " " & strRet


            strCurrent = QBIGlobals.NullB(.Cells(ContribSubTypeCol).Value())
            strRet = FindColumnInADropdown(udropSubType, strCurrent, 1)
            frmA.m_strSVSubType = strCurrent & " " & Chr(183) & " " & strRet

            frmA.m_dblSVAmount = QBIGlobals.MyUnformat(QBIGlobals.NullB(.Cells(ContribAmtCol).Value))
            frmA.m_strSVFirstClass = QBIGlobals.NullB(.Cells(ContribClassCol).Text)

            ' The remit ID and line are passed only when editing a saved remittance and the row
            ' index is below the saved contribution count in txtContrCnt, so new, unsaved rows
            ' open the view without them.
            If QBIGlobals.NullZ(txtRemitID.Text) > 0 AndAlso v_intRow < QBIGlobals.NullZ(txtContrCnt.Text) Then
                frmA.m_intRemitID = QBIGlobals.NullZ(txtRemitID.Text)
                frmA.m_intRemitLine = v_intRow
            End If

        End With

        ' The mode string must be set before ShowDialog, because the modal form runs until it
        ' closes.
        frmA.m_strDoWhat = "SplitView"
        frmA.ShowDialog()

    End Sub

    ''' <summary>
    ''' Rounds every row's total field to cents, then moves any leftover cent difference onto row 0
    ''' so the column sums exactly to v_dblAmount. For example, 10.00 split as 33.34/33.33/33.33
    ''' percent gives 3.33 three times, a sum of 9.99 and a difference of -0.01, so row 0 becomes
    ''' 3.34. When the difference is not zero, the table must have at least one row.
    ''' </summary>
    Public Sub FixDataSetRounding(ByVal v_dsA As DataSet, _
                               ByVal v_strTable As String, ByVal v_strTotField As String, ByVal v_dblAmount As Double)

        Dim lngCount As Integer
        Dim dblTempSum As Double = 0

        Dim dblDiff As Double

        Dim dtA As System.Data.DataTable
        dtA = v_dsA.Tables(v_strTable)

        For lngCount = 0 To dtA.Rows.Count - 1

            ' Null values count as zero and are written back rounded, so the sum below and later
            ' readers of the row see the same values.
            dtA.Rows(lngCount).Item(v_strTotField) = SWUtilities.Round(QBIGlobals.NullZ(dtA.Rows(lngCount).Item(v_strTotField)), 2)
            dblTempSum = SWUtilities.Round(dblTempSum + dtA.Rows(lngCount).Item(v_strTotField), 2)

        Next lngCount

        dblDiff = SWUtilities.Round(dblTempSum - v_dblAmount, 2)
        ' The 0.005 band stops a difference that rounds to zero from changing row 0.
        If dblDiff > 0.005 Or dblDiff < -0.005 Then
            dtA.Rows(0).Item(v_strTotField) = SWUtilities.Round(dtA.Rows(0).Item(v_strTotField) - dblDiff, 2)
        End If

        dtA = Nothing

    End Sub

    ''' <summary>
    ''' Looks up v_strKey in the first column of the first table in the dropdown's DataSet and
    ''' returns the column v_intRetColumn from the first match as text. It returns "" when nothing
    ''' matches, and the callers join that result into their labels.
    ''' </summary>
    Public Function FindColumnInADropdown(ByVal v_udropA As Infragistics.Win.UltraWinGrid.UltraDropDown, ByVal v_strKey As String, ByVal v_intRetColumn As Short) As String

        Dim udvwA As DataView = New DataView
        Dim strHolder As String
        Dim dsA As DataSet

        dsA = v_udropA.DataSource
        udvwA.Table = dsA.Tables(0)

        strHolder = udvwA.Table.Columns(0).ColumnName
        ' Only the first column is matched, by name in brackets, whatever the dropdown displays;
        ' SQLString formats the key for the filter expression.
        udvwA.RowFilter = "[" & strHolder & "] = " & SQLString(v_strKey)

        If udvwA.Count = 0 Then
            Return ""
        Else
            Return udvwA.Item(0)(v_intRetColumn).ToString()
        End If

    End Function

    ''' <summary>
    ''' Fills the active row's type column with the first SplitType found for the row's subtype, so
    ''' a subtype chosen before any type gets a matching type.
    ''' </summary>
    Public Sub SplitSubTypeSelectedWithNoType()

        Dim strSQL As String
        Dim intAR As Integer
        Dim rsSplit As CommonDBLayer.Arrayset = Nothing

        intAR = ug2.ActiveRow.Index

        strSQL = "Select Top 1 SplitType from DORLEDEX_SubTypesSplits Where SubType = " & SQLString(ug2.Rows(intAR).Cells(ContribSubTypeCol).Value)
        CommonDB.OpenArraySet(strSQL, rsSplit)

        ' The type cell is written while the no-events counter is raised, and pending messages are
        ' pumped before it is lowered again; the start and end tags ("SST S", "SST E") mark the
        ' pair.
        IncDecNoEvents(1, "SST S")
        ug2.Rows(intAR).Cells(ContribTypeCol).Value = rsSplit.Fields("SplitType").value
        QBIMain.MyDoEvents()
        IncDecNoEvents(-1, "SST E")

    End Sub
    ''' <summary>
    ''' Fills the invoice, job and donor lists before the columns are styled, and passes -99 to the
    ''' first two fill routines.
    ''' </summary>
    Private Sub ugInv_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugInv.InitializeLayout


        FillInvNoList(e, -99)

        FillInvJobList(e, -99)

        FillInvDonorList()

        ' The edit buttons on these six columns always show, not only when a cell is active.
        e.Layout.Bands(0).Columns(InvIDcol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        e.Layout.Bands(0).Columns(InvPartyAckCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        e.Layout.Bands(0).Columns(InvIRCustCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        e.Layout.Bands(0).Columns(InvIRJobCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        e.Layout.Bands(0).Columns(InvDonorCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        e.Layout.Bands(0).Columns(InvClearCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always

        ' DropDownValidate makes these three columns accept only values that are in their lists.
        e.Layout.Bands(0).Columns(InvIDcol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        e.Layout.Bands(0).Columns(InvIRJobCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        e.Layout.Bands(0).Columns(InvDonorCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate

    End Sub

    ''' <summary>
    ''' Runs for each invoice row as it is set up; the clear button later restores the date and
    ''' balance settings after it unlocks a row.
    ''' </summary>
    Private Sub ugInv_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ugInv.InitializeRow

        ' The party-acknowledgement and customer cells share the search editor, and the clear
        ' column uses uteInvClear, whose button click empties the row.
        e.Row.Cells(InvPartyAckCol).EditorComponent = uteInvSrch
        e.Row.Cells(InvIRCustCol).EditorComponent = uteInvSrch
        e.Row.Cells(InvClearCol).EditorComponent = uteInvClear
        ' ActivateOnly lets the date and balance due cells be selected but not edited.
        e.Row.Cells(InvDateCol).Activation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
        e.Row.Cells(InvBalDueCol).Activation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly

    End Sub

    ''' <summary>
    ''' Turns a cell holding a bare record ID into "ID · name" and returns False only when the name
    ''' lookup comes back empty. For example, "57" becomes "57 · &lt;name&gt;". A cell that already
    ''' has a middle dot, or whose leading number is zero or not numeric, is left alone and returns
    ''' True. On an empty name the cell is still rewritten, ending in "57 · ".
    ''' </summary>
    Public Function AddDisplayNameToCell(ByVal l_ugA As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal v_intRow As Integer, ByVal v_intCol As Integer) As Boolean

        Dim blnA As Boolean = True
        Dim intContactAssID As Integer
        Dim strContactDesc As String
        Dim strCellValue As String
        strCellValue = QBIGlobals.NullB(l_ugA.Rows(v_intRow).Cells(CInt(v_intCol)).Value)

        If InStr(strCellValue, Chr(183)) = 0 Then

            ' Val reads only the leading number, so a value such as "57abc" gives 57.
            intContactAssID = Val(strCellValue)
            If intContactAssID > 0 Then
                strContactDesc = GetContactNameFromRecID(intContactAssID, "", Nothing)
                blnA = Len(strContactDesc) > 0
                IncDecNoEvents(1, "ADN S")
                l_ugA.Rows(v_intRow).Cells(CInt(v_intCol)).Value = CStr(intContactAssID) & " " & Chr(183) & " " & strContactDesc
                IncDecNoEvents(-1, "ADN E")
            End If

        End If

        Return blnA

    End Function

    Private Sub uteInvClear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uteInvClear.ValueChanged

    End Sub
    ''' <summary>
    ''' Empties the active invoice row and takes its amount off the running totals. For example,
    ''' total 500.00, so far 300.00 and a row of 120.00 leave so far at 180.00 and remaining at
    ''' 320.00. A row whose clear cell is NoEdit is not touched.
    ''' </summary>
    Private Sub uteInvClear_EditorButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uteInvClear.EditorButtonClick

        On Error GoTo ClearLineError

        Dim intColCount As Integer
        Dim rowHold As Infragistics.Win.UltraWinGrid.UltraGridRow
        rowHold = ugInv.ActiveRow

        If rowHold.Cells(InvClearCol).Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit Then
            Exit Sub
        End If

        IncDecNoEvents(1, "EDC S")

        ' The so-far total is kept as "#0.00", with no thousands separator, because the next line
        ' reads it back with Val, and Val stops at the first comma.
        txtAmtSoFar.Text = Format(QBIGlobals.MyUnformat(txtAmtSoFar.Text) - _
            QBIGlobals.MyUnformat(rowHold.Cells(InvAmtCol).Text), "#0.00")
        txtRemaining.Text = Format(QBIGlobals.MyUnformat(txtTotAmt.Text) - Val(txtAmtSoFar.Text), "#,##0.00")

        ' Every column is blanked and set to AllowEdit, including ones that InitializeRow made
        ' ActivateOnly; the steps after the loop restore those.
        For intColCount = 0 To ugInv.DisplayLayout.Bands(0).Columns.Count - 1
            On Error Resume Next
            rowHold.Cells(intColCount).Value = m_objEmptyCellValue
            On Error GoTo 0
            rowHold.Cells(intColCount).Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        Next intColCount

        IncDecNoEvents(-1, "EDC E")

        ' The row-level value list on the invoice ID cell is removed, and the job cell is cleared
        ' again after the loop.
        rowHold.Cells(InvIDcol).ValueList = Nothing
        rowHold.Cells(InvIRJobCol).Value = Nothing
        rowHold.Cells(InvDateCol).Activation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
        rowHold.Cells(InvBalDueCol).Activation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly

        rowHold = Nothing

        Exit Sub

' On any error a message is shown, testing builds break into the debugger, and Resume Next carries
' on with the statement after the one that failed.
ClearLineError:

        MsgBox("Error in clear routine: " & Err.Description)
        If fnDMATesting() Then
            Debugger.Break()
        End If

        Resume Next

    End Sub

    Private Sub uteContribClear_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uteContribClear.ValueChanged

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then empties the active contribution row and updates the running
    ''' totals the same way as the invoice clear does.
    ''' </summary>
    Private Sub uteContribClear_EditorButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles uteContribClear.EditorButtonClick

        If MsgBox("Are you sure you want to clear this row?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        On Error GoTo ClearLineError

        Dim intColCount As Integer
        Dim rowHold As Infragistics.Win.UltraWinGrid.UltraGridRow
        rowHold = ug2.ActiveRow

        If rowHold.Cells(ContribClearCol).Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit Then
            Exit Sub
        End If

        IncDecNoEvents(1, "EDC S")

        txtAmtSoFar.Text = Format(QBIGlobals.MyUnformat(txtAmtSoFar.Text) - _
            QBIGlobals.MyUnformat(rowHold.Cells(ContribAmtCol).Text), "#0.00")
        txtRemaining.Text = Format(QBIGlobals.MyUnformat(txtTotAmt.Text) - Val(txtAmtSoFar.Text), "#,##0.00")

        ' The loop stops at Count - 2, so the last column keeps both its value and its activation.
        For intColCount = 0 To ug2.DisplayLayout.Bands(0).Columns.Count - 2
            On Error Resume Next
            rowHold.Cells(intColCount).Value = m_objEmptyCellValue
            On Error GoTo 0
            rowHold.Cells(intColCount).Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        Next intColCount

        ' MakeContribRowReadOnly is called on the blanked row while the no-events counter is still
        ' raised.
        MakeContribRowReadOnly(ug2, ug2.ActiveRow.Index)

        IncDecNoEvents(-1, "EDC E")

        rowHold = Nothing

        Exit Sub

ClearLineError:

        MsgBox("Error in clear routine: " & Err.Description)
        If fnDMATesting() Then
            Debugger.Break()
        End If

        Resume Next

    End Sub

    ''' <summary>
    ''' Returns -123 when validation fails, 0 when the header insert fails, and otherwise the new
    ''' payment ID. Contribution rows are saved before invoice rows, both starting at grid row 0.
    ''' </summary>
    Public Function SaveThisScreen() As Integer

        On Error GoTo LocalError

        Dim intRowCount As Integer
        Dim intPaymentID As Integer

        'Validate your inputs and exit if incorrect
        If Not ValidateThisScreen() Then
            SaveThisScreen = -123
            Exit Function
        End If

        intPaymentID = SavePmtHeader()
        SaveThisScreen = intPaymentID
        If intPaymentID = 0 Then
            Exit Function
        End If

        SaveContributionRows(intPaymentID, 0)
        SaveInvoiceRows(intPaymentID, 0)

        Exit Function

' Resume Next continues the save after an error, so the detail rows can still be written after a
' failed step.
LocalError:

        MsgBox("Please report error in Save This Screen: " & Err.Description)
        If fnDMATesting() Then
            Debugger.Break()
        End If

        Resume Next

    End Function

    ''' <summary>
    ''' For each contribution row from l_intStartRow that has a split ID, loads that split's
    ''' percentages, turns them into cent amounts that add up to the line amount, and inserts one
    ''' detail row per split.
    ''' </summary>
    Public Sub SaveContributionRows(ByVal l_intPaymentID As Integer, ByVal l_intStartRow As Integer)

        Dim intRowCount As Integer
        Dim rsMaster As DataSet = New DataSet
        Dim strSQL As String

        On Error GoTo LocalError

        Dim dblLineAmt As Double
        Dim intOuterLoop As Integer
        Dim strForLog As String

        For intRowCount = l_intStartRow To ug2.Rows.Count - 1

            With ug2.Rows(intRowCount)

                If QBIGlobals.NullB(.Cells(ContribSplitIDCol).Value) > "" Then

                    m_blnRemitChanged = True

                    dblLineAmt = QBIGlobals.MyUnformat(QBIGlobals.NullB(.Cells(ContribAmtCol).Value))


                    ' DollarAmount is Percentage × line amount / 100, rounded to cents in the
                    ' query. For example, 40% of 125.00 is 50.00.
                    strSQL = "Select *, (Round(Percentage * " & CStr(dblLineAmt) & " / 100,2)) as DollarAmount, LOOKUP_CLASS.ClassCode "
                    strSQL = strSQL & " From DORLEDEX_SubTypesSplits Left Join "
                    strSQL = strSQL & " LookUp_Class On DORLEDEX_SubTypesSplits.ClassQBI_ListID = Lookup_Class.QBI_ListID "
                    ' Deactivated subtypes are left out, and ordering by Percentage Desc puts the
                    ' largest share in row 0, which is the row FixDataSetRounding adjusts.
                    strSQL = strSQL & " Where SplitID = " & SQLString(.Cells(ContribSplitIDCol).Value) & " And SubTypeDeactivated<>'Y' "
                    strSQL = strSQL & " Order BY Percentage Desc "

                    CommonDB.OpenDataSet(strSQL, rsMaster, "Splits")

                    FixDataSetRounding(rsMaster, "Splits", "DollarAmount", dblLineAmt)

                    For intOuterLoop = 0 To rsMaster.Tables("Splits").Rows.Count - 1
                        SavePmtContribLine(l_intPaymentID, intRowCount, intOuterLoop, rsMaster)
                    Next intOuterLoop

                    ' A change-log entry is written only for a remittance that already has an ID;
                    ' the line number in it counts from 1.
                    If QBIGlobals.NullZ(txtRemitID.Text) > 0 Then
                        strForLog = "Added Contribution Line # " & CStr(intRowCount + 1) & " " & "SR Customer: " & ug2.Rows(intRowCount).Cells(ContribSRCustCol).Text
                        strForLog = strForLog & " split ID: " & ug2.Rows(intRowCount).Cells(ContribSplitIDCol).Text & " "
                        strForLog = strForLog & " New amount is " & ug2.Rows(intRowCount).Cells(ContribAmtCol).Text
                        DORLEDEXChangeLog(strForLog)
                    End If

                End If

            End With

        Next intRowCount

        Exit Sub

LocalError:

        MsgBox("Error in SCR: " & Err.Description)
        If fnDMATesting() Then
            Debugger.Break()
        End If

        Resume Next


    End Sub


    ''' <summary>
    ''' Saves each invoice row from l_intStartRow whose customer cell is non-zero as one payment
    ''' detail line. This routine has no error handler of its own, so an error here goes to the
    ''' caller's handler.
    ''' </summary>
    Public Sub SaveInvoiceRows(ByVal l_intPaymentID As Integer, ByVal l_intStartRow As Integer)

        Dim intRowCount As Integer
        Dim strForLog As String

        'Save Invoice rows
        For intRowCount = l_intStartRow To ugInv.Rows.Count - 1

            With ugInv.Rows(intRowCount)

                If QBIGlobals.NullZ(.Cells(InvIRCustCol).Value) <> 0 Then

                    SavePmtInvoiceLine(l_intPaymentID, intRowCount)

                    m_blnRemitChanged = True

                    If QBIGlobals.NullZ(txtRemitID.Text) > 0 Then
                        strForLog = "Added Invoice Payment Line # " & CStr(intRowCount + 1) & " Customer: " & ugInv.Rows(intRowCount).Cells(InvIRCustCol).Text
                        strForLog = strForLog & " Invoice ID: " & ugInv.Rows(intRowCount).Cells(InvIDcol).Text & " "
                        strForLog = strForLog & " New amount Paid " & ugInv.Rows(intRowCount).Cells(InvAmtCol).Text
                        DORLEDEXChangeLog(strForLog)
                    End If

                End If

            End With

        Next intRowCount


    End Sub


    ''' <summary>
    ''' Takes the next PaymentID from SeqNumbers and inserts the payment header from the form's
    ''' fields. It returns that ID only when the insert succeeds and 0 otherwise, including when an
    ''' error stops the code before the return value is set.
    ''' </summary>
    Public Function SavePmtHeader() As Integer

        On Error GoTo LocalError

        Dim intPaymentRecID As Integer
        intPaymentRecID = NewSeqID(CommonDB, "DORLEDEX_Payments", "PaymentID", "SeqNumbers", "DORLEDEX_Payments", False)

        Dim strSQLToBuild As String

        'Insert new DORLEDEX_Payments row
        strSQLToBuild = "INSERT INTO DORLEDEX_Payments ("
        strSQLToBuild = strSQLToBuild & "PaymentID , DonorID, ReceiptID,  "
        strSQLToBuild = strSQLToBuild & "PaymentTotalAmount, PaymentDate, PaymentMethod, "
        strSQLToBuild = strSQLToBuild & "PaymentReference, CCExpiration, CCAuthorization, "
        strSQLToBuild = strSQLToBuild & "PaymentDescription, BatchNumber, "
        strSQLToBuild = strSQLToBuild & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
        ' Each code string passed to SQLStuff has one letter per value; N is used for IDs and
        ' amounts, D for dates and S for text.
        strSQLToBuild = strSQLToBuild & SQLStuff(New String() {intPaymentRecID, txtIDDonor.Text, txtIDReceipt.Text}, "NNN")
        strSQLToBuild = strSQLToBuild & SQLStuff(New String() {txtTotAmt.Text, dtmDate.Text, cboPayMethod.Value}, "NDS")
        ' The card expiration, card authorization, description and batch columns are saved as
        ' empty strings.
        strSQLToBuild = strSQLToBuild & SQLStuff(New String() {txtCheckNo.Text, "", ""}, "SDS")
        strSQLToBuild = strSQLToBuild & SQLStuff(New String() {"", ""}, "SS")
        ' AddedBy and UpdatedBy both get the current user, and AddedOn and UpdatedOn both get Now.
        strSQLToBuild = strSQLToBuild & SQLString(Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now, Now) & ", "
        strSQLToBuild = strSQLToBuild & SQLString(Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now, Now) & ") "

        If CommonDB.ExecuteSQL(strSQLToBuild) Then
            SavePmtHeader = intPaymentRecID
        Else
            SavePmtHeader = 0
        End If

        Exit Function

LocalError:

        MsgBox("Report Save Pmt Header error: " & Err.Description)
        If fnDMATesting() Then
            Debugger.Break()
            ' In testing builds the failing statement is copied to the clipboard.
            Clipboard.SetText(strSQLToBuild)
        End If

        Resume Next


    End Function

    Public Sub InitializeAllEntries(ByVal v_dteEffective As Date)

        dtmDate.Text = v_dteEffective

    End Sub

    ''' <summary>
    ''' Inserts one payment detail row for split v_intSplitRow of grid row v_intGridRow under
    ''' payment v_intPmtID, and returns the new PaymentDetailID, or 0 when the insert fails. The
    ''' amount comes from the rounded DollarAmount column of the split table.
    ''' </summary>
    Public Function SavePmtContribLine(ByVal v_intPmtID As Integer, _
                                  ByVal v_intGridRow As Integer, ByVal v_intSplitRow As Integer, ByVal v_dsSplits As DataSet) As Integer

        Dim intAssnRecID As Integer
        Dim strSQLToBuild As String
        Dim strClassID As String
        Dim strProduct As String
        Dim intContactID As Integer
        Dim intAssocID As Integer
        Dim rsMaint As CommonDBLayer.Arrayset = Nothing
        Dim strBankCode As String = ""

        On Error GoTo LocalError

        intAssnRecID = NewSeqID(CommonDB, "DORLEDEX_PaymentsDetail", "PaymentDetailID", "SeqNumbers", "DORLEDEX_PaymentsDetail", False)

        With ug2.Rows(v_intGridRow)

            ' Split row 0 takes class and product from the grid row. Every other split row takes
            ' them from its own DORLEDEX_SubTypesSplits record.
            If v_intSplitRow = 0 Then
                strClassID = QBIGlobals.NullB(.Cells(ContribClassCol).value)
                strProduct = QBIGlobals.NullB(.Cells(contribProductCol).value)
            Else
                strClassID = QBIGlobals.NullB(v_dsSplits.Tables(0).Rows(v_intSplitRow).Item("ClassQBI_ListID"))
                strProduct = QBIGlobals.NullB(v_dsSplits.Tables(0).Rows(v_intSplitRow).Item("ProductCode"))
            End If

            ' The bank code comes from the class's Lookup_Class record, and stays empty when there
            ' is no class or no match.
            If Trim(strClassID) <> "" Then
                strSQLToBuild = "Select BankListID from Lookup_Class where QBI_ListID = " & SQLString(strClassID)
                CommonDB.OpenArraySet(strSQLToBuild, rsMaint)
                If Not rsMaint.EOF Then
                    strBankCode = QBIGlobals.NullB(rsMaint.Fields("BankListID").value)
                End If
            End If

            intContactID = QBIGlobals.NullZ(.Cells(ContribSRCustCol).Value)
            intAssocID = QBIGlobals.NullZ(.Cells(ContribSRJobCol).Value)

            'Insert new DORLEDEX_PaymentsDetail row
            strSQLToBuild = "INSERT INTO DORLEDEX_PaymentsDetail ("
            strSQLToBuild = strSQLToBuild & "PaymentDetailID, PaymentID , ContactID,  "
            strSQLToBuild = strSQLToBuild & "AssociateID, InvoiceID , PartyAckID,  "
            strSQLToBuild = strSQLToBuild & "EntryLineNo, PaymentAmount , ProductCode,  "
            strSQLToBuild = strSQLToBuild & "QBI_ClassListID, SplitID , SplitType,  "
            strSQLToBuild = strSQLToBuild & "SubType, Percentage , BankListID, "
            strSQLToBuild = strSQLToBuild & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
            strSQLToBuild = strSQLToBuild & SQLStuff(New String() {intAssnRecID, v_intPmtID, intContactID}, "NNN")
            ' InvoiceID is 0 because this row is a contribution, not an invoice payment.
            strSQLToBuild = strSQLToBuild & SQLStuff(New String() {intAssocID, 0, QBIGlobals.NullZ(.Cells(ContribPartyAckCol).Value)}, "NNN")
            ' EntryLineNo is the grid row plus one, so all splits of one contribution line share
            ' the same line number.
            strSQLToBuild = strSQLToBuild & SQLStuff(New String() {v_intGridRow + 1, SWUtilities.Round(v_dsSplits.Tables(0).Rows(v_intSplitRow).Item("DollarAmount"), 2), strProduct}, "NNS")

        End With

        With v_dsSplits.Tables(0).Rows(v_intSplitRow)
            ' Split ID, type, subtype and percentage always come from the split record, even for
            ' split row 0.
            strSQLToBuild = strSQLToBuild & SQLStuff(New String() {strClassID, CStr(.Item("SplitID")), CStr(.Item("SplitType"))}, "SSS")
            strSQLToBuild = strSQLToBuild & SQLStuff(New String() {CStr(.Item("SubType")), CStr(.Item("Percentage")), strBankCode}, "SNS")
        End With

        strSQLToBuild = strSQLToBuild & SQLString(Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now, Now) & ", "
        strSQLToBuild = strSQLToBuild & SQLString(Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now, Now) & ") "

        If CommonDB.ExecuteSQL(strSQLToBuild) Then
            SavePmtContribLine = intAssnRecID
            ' After a successful insert the contact's update information is refreshed, and the
            ' associate's is refreshed only when one is set.
            SetUpdatedInfo("Results_Contacts", "ContactID", intContactID, "", False)
            If intAssocID <> 0 Then
                SetUpdatedInfo("Results_ContactAssociates", "AssociateID", intAssocID, "", False)
            End If
        Else
            SavePmtContribLine = 0
        End If

        Exit Function

LocalError:

        MsgBox("Report Save Contrib Line error: " & Err.Description)
        If fnDMATesting() Then
            Debugger.Break()
            Clipboard.SetText(strSQLToBuild)
        End If

        Resume Next


    End Function


End Class
