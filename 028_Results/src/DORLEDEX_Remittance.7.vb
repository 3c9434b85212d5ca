' Records and redisplays remittances made up of a header, contribution lines in ug2 and invoice
' payment lines in ugInv. When saving, SavePmtInvoiceLine inserts one ugInv row into
' DORLEDEX_PaymentsDetail, creates a matching payment through QBIMain, and then stores that
' payment's ID back on the detail row; if the payment cannot be created, the detail row is
' deleted. For display, DisplayExistingPayment finds the payment ID if only a detail ID is known,
' fills the header with DisplayHeadingData, and copies each contribution detail row into ug2 with
' DisplayContributionLine. For editing, cmdEdit_Click calls LoadRemitForEditing, then locks the
' form down and disables saving for closed periods. The hot-key handler and tmrRemit share
' m_strTmrWhat: the key handler chooses the grid cell and starts the timer, and the tick later
' puts that grid into edit mode.
Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    'Dimension the datatypes of the screen variables

    Public Function SavePmtInvoiceLine(v_intPmtID As Int32, v_intGridRow As Int32) As Int32
        Dim arsPmt As CommonDBLayer.Arrayset = Nothing
        Dim lngPmtID As Integer = 0
        Dim intCust As Int32 = 0
        Dim intJob As Int32 = 0
        Dim strSQL As String
        ' Written to the IsUnapplied column and passed to CreateAPaymentRecord: "Y" when the row
        ' has no invoice, "N" when it names one.
        Dim strAckID As String = "Y"

        ' After L0 shows the message, Resume Next carries on at the statement after the failing
        ' one, so later steps still run.
        On Error GoTo L0
        Dim lngNextNumber2 As Int32
        ' The detail ID is reserved before the insert because it is needed for the insert, for the
        ' return value, and for the later DELETE or UPDATE of this same row.
        lngNextNumber2 = SWUtilities.NewSeqID(Program.CommonDB, "DORLEDEX_PaymentsDetail", "PaymentDetailID", "SeqNumbers", "DORLEDEX_PaymentsDetail", False)
        Dim intInvID As Int32
        Dim lngAmount As Double

        Dim remitClient As String = "Remittance System"

        With ugInv.Rows(v_intGridRow)
            intCust = NullZ(.Cells(InvIRCustCol).Value)
            intJob = NullZ(.Cells(InvIRJobCol).Value)
            lngAmount = NullZ(.Cells(InvAmtCol).Value)
            ' An invoice ID of zero means a payment with no invoice; ValidateThisScreen asks the
            ' user to confirm such amounts as overpayments.
            If NullZ(.Cells(InvIDcol).Value) <> 0 Then
                intInvID = CInt(.Cells(InvIDcol).Value)
                strAckID = "N"
            Else
                intInvID = 0
                strAckID = "Y"
            End If
            ' The three SQLStuff calls below supply the first nine values, in the same order as
            ' these columns; the four audit values are appended after the With block.
            strSQL = "INSERT INTO DORLEDEX_PaymentsDetail ("
            strSQL = strSQL & "PaymentDetailID, PaymentID , ContactID,  "
            strSQL = strSQL & "AssociateID, InvoiceID , PartyAckID,  "
            strSQL = strSQL & "EntryLineNo, PaymentAmount, IsUnapplied, "
            strSQL = strSQL & "AddedBy , AddedOn, UpdatedBy, UpdatedOn) VALUES ("
            strSQL = strSQL & SWResults.SQLStuff(New String() {CStr(lngNextNumber2), _
                                CStr(v_intPmtID), _
                                CStr(intCust)}, "NNN")
            strSQL = strSQL & SWResults.SQLStuff(New String() {CStr(intJob), _
                                CStr(intInvID), _
                                CStr(NullZ(.Cells(InvPartyAckCol).Value))}, "NNN")
            strSQL = strSQL & SWResults.SQLStuff(New String() {CStr(v_intGridRow + 1), _
                                CStr(lngAmount), _
                                strAckID}, "NNS")

        End With
        ' AddedBy and UpdatedBy both get the current user, and AddedOn and UpdatedOn both get the
        ' current time; the last value closes the VALUES list.
        strSQL = strSQL & "'" & Program.Security.ProperUserID & "',"
        strSQL = strSQL & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", '"
        strSQL = strSQL & Program.Security.ProperUserID & "',"
        strSQL = strSQL & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ") "
        ' A payment record is created only after the detail insert succeeds; a failed insert
        ' returns 0 and creates nothing.
        If Program.CommonDB.ExecuteSQL(strSQL) = True Then
            SavePmtInvoiceLine = lngNextNumber2
            ' The header's date, payment method and check number are the same for every invoice
            ' line of the remittance.
            lngPmtID = QBIMain.CreateAPaymentRecord(intCust, intInvID, lngAmount, CDate(dtmDate.Text), intJob,
                CStr(cboPayMethod.Value), txtCheckNo.Text, remitClient, strAckID)
            ' A zero payment ID counts as failure, so the detail row just inserted is removed and
            ' no detail is left without a ResultsPaymentID.
            If lngPmtID = 0 Then
                strSQL = "DELETE FROM DORLEDEX_PaymentsDetail WHERE PaymentDetailID = " & lngNextNumber2
                Program.CommonDB.ExecuteSQL(strSQL)
                SavePmtInvoiceLine = 0
                Exit Function
            End If
            ' Only the new payment ID is passed to this call; all its other arguments are Nothing
            ' or 0.
            QBIImportPaymentsForm.UpdateAncillaryTablesWithPayment(Nothing, 0, lngPmtID, 0, 0, 0)
            ' This links the detail row to the payment created for it, completing the pair.
            strSQL = "Update DORLEDEX_PaymentsDetail set ResultsPaymentID = " & lngPmtID
            strSQL = strSQL & " WHERE PaymentDetailID = " & lngNextNumber2
            Program.CommonDB.ExecuteSQL(strSQL)
        Else
            SavePmtInvoiceLine = 0
        End If
        Exit Function
L0:
        ' If the error happens before the return value is set, the function still returns the
        ' Int32 default of 0 after resuming.
        MsgBox("Report Save Invoice Line error: " & Err.Description)
        If fnDMATesting() Then
            Stop
            ' In testing mode, the statement being built is copied to the clipboard so it can be
            ' checked by hand.
            Clipboard.SetText(strSQL)
        End If
        Resume Next
    End Function

    Public Sub DisplayExistingPayment()
        Dim strSQL As String
        Dim arsPmts As CommonDBLayer.Arrayset = Nothing
        ' A zero payment ID means the form was opened from a detail ID, so the parent PaymentID is
        ' looked up first.
        If m_intDisplayPaymentID = 0 Then
            m_intDisplayPaymentID = GetPaymentIDOfDetail(m_intDisplayPaymentDetailID)
        End If
        Me.Text = "DORLEDEX Remitting: Display of Payment Number " & m_intDisplayPaymentID
        DisplayHeadingData(m_intDisplayPaymentID)
        ' InvoiceID=0 picks out the contribution lines; ties on EntryLineNo are ordered by
        ' PaymentDetailID so the display order stays stable.
        strSQL = "Select * from DORLEDEX_PaymentsDetail where PaymentID = " & m_intDisplayPaymentID & " And InvoiceID=0"
        strSQL = strSQL & " order by EntryLineNo, PaymentDetailID "
        Program.CommonDB.OpenArraySet(strSQL, arsPmts)
        ' Each record is written to the ug2 row at the recordset's current position, so the grid
        ' rows follow the query order.
        While Not arsPmts.EOF
            DisplayContributionLine(arsPmts)
            AddRowForDataEntry(True, ug2, m_dataTableContrib)
            arsPmts.MoveNext()
        End While
    End Sub

    Public Function GetPaymentIDOfDetail(v_intPaymentDetailID As Int32) As Integer
        Dim intPayID As Integer
        Dim strSQL As String
        Dim arsPmt As CommonDBLayer.Arrayset = Nothing
        ' Only the first returned row is read; PaymentDetailID is expected to be unique.
        strSQL = "Select PaymentID from DORLEDEX_PaymentsDetail where PaymentDetailID = " & v_intPaymentDetailID
        Program.CommonDB.OpenArraySet(strSQL, arsPmt)
        intPayID = arsPmt.Fields("PaymentID").value
        Return intPayID
    End Function

    Public Sub DisplayHeadingData(v_intPaymentID As Int32)
        Dim strSQL As String
        Dim arsPmt As CommonDBLayer.Arrayset = Nothing
        strSQL = "Select * from  DORLEDEX_Payments where PaymentID = " & v_intPaymentID
        Program.CommonDB.OpenArraySet(strSQL, arsPmt)
        txtIDDonor.Text = arsPmt.Fields("DonorID").value
        ' The leave handler is called by hand after each ID is set, so loaded IDs are processed
        ' the same way as typed ones.
        txtID_Leave(txtIDDonor, Nothing)
        txtIDReceipt.Text = arsPmt.Fields("ReceiptID").value
        txtID_Leave(txtIDReceipt, Nothing)
        cboPayMethod.Text = arsPmt.Fields("PaymentMethod").value
        txtCheckNo.Text = arsPmt.Fields("PaymentReference").value
        dtmDate.Text = arsPmt.Fields("PaymentDate").value
        txtTotAmt.Text = arsPmt.Fields("PaymentTotalAmount").value

    End Sub

    Public Sub DisplayContributionLine(ByRef l_arsA As CommonDBLayer.Arrayset)
        Dim intRow As Integer
        ' The grid row is chosen by the recordset position, which ties this method to being called
        ' while DisplayExistingPayment moves through the records in order.
        intRow = l_arsA.AbsolutePosition
        ug2.ActiveCell = ug2.Rows(intRow).Cells(0)
        ' The first five cell writes are wrapped by IncDecNoEvents(1) and IncDecNoEvents(-1); the
        ' writes after it are made outside that pair, each after its cell has been made active.
        IncDecNoEvents(1, "DC3 S")
        ug2.Rows(intRow).Cells(0).Value = "1"
        ug2.Rows(intRow).Cells(ContribSplitIDCol).Value = l_arsA.Fields("SplitID").value
        ug2.Rows(intRow).Cells(ContribTypeCol).Value = l_arsA.Fields("SplitType").value
        ug2.Rows(intRow).Cells(ContribSubTypeCol).Value = l_arsA.Fields("SubType").value
        ug2.Rows(intRow).Cells(contribPctCol).Value = l_arsA.Fields("Percentage").value
        IncDecNoEvents(-1, "DC3 S")
        ug2.ActiveCell = ug2.Rows(intRow).Cells(ContribPartyAckCol)
        ug2.Rows(intRow).Cells(ContribPartyAckCol).Value = l_arsA.Fields("PartyAckID").value
        ug2.ActiveCell = ug2.Rows(intRow).Cells(contribProductCol)
        ug2.Rows(intRow).Cells(contribProductCol).Value = l_arsA.Fields("ProductCode").value
        ug2.ActiveCell = ug2.Rows(intRow).Cells(ContribClassCol)
        ug2.Rows(intRow).Cells(ContribClassCol).Value = l_arsA.Fields("QBI_ClassListID").value
        ug2.Rows(intRow).Cells(ContribAmtCol).Value = l_arsA.Fields("PaymentAmount").value
        ' The job (AssociateID) is loaded only when a contact is present and positive.
        If l_arsA.Fields("ContactID").value > 0 Then
            ug2.ActiveCell = ug2.Rows(intRow).Cells(ContribSRCustCol)
            ug2.ActiveCell.Value = l_arsA.Fields("ContactID").value
            If l_arsA.Fields("AssociateID").value > 0 Then
                ug2.ActiveCell = ug2.Rows(intRow).Cells(ContribSRJobCol)
                ug2.ActiveCell.Value = l_arsA.Fields("AssociateID").value
            End If
        End If
        SetUg2ReadOnly()
    End Sub

    Private Sub cmdSaveAndExit_Click(sender As Object, e As EventArgs) Handles cmdSaveAndExit.Click
        If SaveOrUpdateThisScreen(True) = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clearing column 0 while editing sets it to a single space and blanks columns 1 and 2;
    ''' ValidateThisScreen trims column 0, so such a row is treated as empty.
    ''' </summary>
    Private Sub ug2_BeforeExitEditMode(sender As Object, e As Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventArgs) Handles ug2.BeforeExitEditMode
        Dim ugch = DirectCast(sender, Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim intCol As Int32 = ugch.ActiveCell.Column.Index
        Dim intRow As Int32 = ugch.ActiveRow.Index
        Dim strCellText As String

        If intCol = 0 Then
            strCellText = ugch.ActiveCell.Text
            If strCellText = "" Then
                IncDecNoEvents(1, "BEE S")
                ugch.Rows(intRow).Cells(0).Value = " "
                ugch.Rows(intRow).Cells(1).Value = ""
                ugch.Rows(intRow).Cells(2).Value = ""
                IncDecNoEvents(-1, "BEE S")
            End If
        End If
    End Sub

    Private Sub DORLEDEX_Remittance_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim strWhat As String = ""
        Dim intCol As Integer

        On Error GoTo L0

        If e.KeyCode = Keys.F7 Then
            If ActiveControl Is txtIDDonor Then
                cmdContactFind_Click(cmdContactFindDonor, Nothing)
            Else
                If ActiveControl Is txtIDReceipt Then
                    cmdContactFind_Click(cmdContactFindReceipt, Nothing)
                Else
                    If ActiveControl Is spltA Then
                        ' A control with an empty name inside spltA is taken as a grid editor, and
                        ' its parent's name tells which grid it belongs to.
                        If spltA.ActiveControl.Name = "" Then
                            strWhat = spltA.ActiveControl.Parent.Name
                            Select Case strWhat
                                Case ug2.Name
                                    intCol = ug2.ActiveCell.Column.Index
                                    Select Case intCol
                                        ' F7 starts a search only from a party or customer column;
                                        ' other columns do nothing.
                                        Case ContribPartyAckCol, ContribSRCustCol
                                            uteContrSrch_EditorButtonClick(Nothing, Nothing)
                                    End Select
                                Case ugInv.Name
                                    intCol = ugInv.ActiveCell.Column.Index
                                    Select Case intCol
                                        Case InvIRCustCol, InvPartyAckCol
                                            uteinvSrch_EditorButtonClick(Nothing, Nothing)
                                    End Select
                            End Select
                        End If
                    End If
                End If
            End If
        ElseIf e.KeyCode = Keys.F4 Then
            cmdSaveAndExit_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.F5 Then
            cmdSave_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.F2 Then
100:
            ug2.Focus()
110:
            ug2.ActiveCell = ug2.ActiveRow.Cells(0)
120:
            ' Steps down from the active row to the first row whose column 0 is blank; for
            ' example, from row 2 with rows 2 and 3 filled, it stops on row 4.
            While Trim(NullB(ug2.ActiveCell.Value)) <> ""
130:
                ug2.ActiveCell = ug2.Rows(ug2.ActiveRow.Index + 1).Cells(0)
140:
            End While
150:
            ' Focus and edit mode are set by tmrRemit_Tick after this handler returns, not here.
            m_strTmrWhat = "UG2Cell"
            tmrRemit.Enabled = True
        ElseIf e.KeyCode = Keys.F3 Then
200:
            ugInv.Focus()
210:
            ugInv.ActiveCell = ugInv.ActiveRow.Cells(0)
220:
            While Trim(NullB(ugInv.ActiveCell.Value)) <> ""
230:
                ugInv.ActiveCell = ugInv.Rows(ugInv.ActiveRow.Index + 1).Cells(0)
240:
            End While

250:
            m_strTmrWhat = "UGInvCell"
260:
            tmrRemit.Enabled = True
        End If

        Exit Sub
L0:
        MsgBox("error processing hot key: " & e.KeyCode & " line " & Err.Erl & " " & Err.Description)

    End Sub

    Public Function ValidateThisScreen() As Boolean
        Dim intRow As Integer
        Dim intCol As Integer
        On Error GoTo L0
        ' Starts as True. The date and remaining-amount checks stop at the first failure, while
        ' the grid checks keep going and report every bad line.
        ValidateThisScreen = True
        ' The year must be strictly between 2000 and 2200, so a date in 2000 is rejected.
        If IsDate(dtmDate.Text) AndAlso (Year(dtmDate.Text) > 2000 And Year(dtmDate.Text) < 2200) Then
        Else
            MsgBox("Please enter a valid date, with the year between 2000 and 2200")
            ValidateThisScreen = False
            Exit Function
        End If
        ' The amount must be fully distributed; any nonzero remainder, positive or negative,
        ' blocks the save.
        If MyUnFormat(txtRemaining.Text) <> 0 Then
            MsgBox("There is still $" & txtRemaining.Text & " left to distrbute.  ")
            ValidateThisScreen = False
            Exit Function
        End If
        For intRow = 0 To ug2.Rows.Count - 1
            With ug2.Rows(intRow)
                If Trim(NullB(.Cells(0).Value)) <> "" Then
                    ' Every column up to ContribAmtCol must be filled except the job; Exit For
                    ' ends only this row's column loop, so later rows are still checked.
                    For intCol = 0 To ContribAmtCol
                        If NullB(.Cells(intCol).Value) = "" And intCol <> ContribSRJobCol Then
                            MsgBox("On Remittance line # " & intRow + 1 _
                                & ",  all entries except the Job need to be filled in.  Remittance not saved.")
                            ValidateThisScreen = False
                            ug2.ActiveCell = .Cells(intCol)
                            ug2.Focus()
                            Exit For
                        End If
                    Next
                End If
            End With
        Next
        'Loop through the invoice grid looking for problems
        For intRow = 0 To ugInv.Rows.Count - 1
            With ugInv.Rows(intRow)
                If NullZ(.Cells(InvIDcol).Value) > 0 Then
                    ' For example, a payment of 150 against a balance due of 120 is rejected.
                    If NullZ(.Cells(InvAmtCol).Value) > NullZ(.Cells(InvBalDueCol).Value) Then
                        MsgBox("For Invoice payment line # " & intRow + 1 _
                                & "  The Payment Amount cannot exceed the Balance Due")
                        ValidateThisScreen = False
                    End If
                Else
                    If NullZ(.Cells(InvAmtCol).Value) > 0 Then
                        ' Answering Yes accepts the amount as an overpayment; answering No fails
                        ' validation.
                        If MsgBox("Invoice payment line # " & intRow + 1 _
                              & "  A payment Amount is given but no Invoice is selected." _
                              & "  Was that amount an Overpayment?.", vbYesNo) _
                         = vbNo Then
                            ValidateThisScreen = False
                        End If
                    End If
                End If
            End With
        Next
        Exit Function
L0:
        MsgBox("Error in VAScr: " & Err.Description)
        If fnDMATesting() Then
            Stop
        End If
        Resume Next
    End Function

    Private Sub tmrRemit_Tick(sender As Object, e As EventArgs) Handles tmrRemit.Tick
        Dim strState As String = ""
        On Error GoTo L0
        ' The timer is one-shot: it disables itself first, so each key press causes a single tick.
        tmrRemit.Enabled = False
        txtStatus.Text = Now
        If m_strTmrWhat = "UG2Cell" Then
            ' If no cell is active, row 0 column 0 is used so the later ActiveCell reads have a
            ' cell.
            If ug2.ActiveCell Is Nothing Then
                ug2.ActiveCell = ug2.Rows(0).Cells(0)
                txtStatus.Text &= " A "
            End If
            ' ug2 is hidden and shown again, with events processed in between, before focus and
            ' edit mode are applied.
            ug2.Visible = False
            QBIMain.MyDoEvents()
            ug2.Visible = True
            QBIMain.MyDoEvents()
            ug2.Focus()
            ug2.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode, False, False)
            ' The row and column reached are added to txtStatus after the time stamp, as a trace.
            strState = ug2.ActiveCell.Row.Index & " " & ug2.ActiveCell.Column.Index
            txtStatus.Text &= "[" & m_strTmrWhat & "] " & strState
            ug2.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            QBIMain.MyDoEvents()
        ElseIf m_strTmrWhat = "UGInvCell" Then
            ' Steps back one cell from the position the F3 loop left before entering edit mode.
            ugInv.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.PrevCellByTab)
            ugInv.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
        End If
        Exit Sub
L0:
        MsgBox("Error in timer: " & Err.Description)
        If fnDMATesting() Then
            Stop
        End If
        Resume Next
    End Sub

    Public Sub WinGridPerformAction()
        ug2.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        Dim intContact As Int32
        ' In "DORLEDEXRemit" mode, the ID that comes back in m_intContactID is passed on below as
        ' the payment ID.
        Dim frmA As ListViewForm = New ListViewForm
        frmA.m_strDoWhat = "DORLEDEXRemit"
        frmA.ShowDialog()
        intContact = NullZ(frmA.m_intContactID)
        frmA = Nothing
        If intContact > 0 Then
            LoadRemitForEditing(intContact)
            LockDownContributions()
            LockDownInvoices()
            ShowHideEdit(intContact)
            LockDownHeader(True)
            ' The counts shown are one less than each grid's row count.
            txtContrCnt.Text = ug2.Rows.Count - 1
            txtInvCnt.Text = ugInv.Rows.Count - 1
            ' Only dates after m_dteQBClosedOn can be saved; a date on or before the closed date
            ' disables both save buttons.
            If CDate(dtmDate.Text) > m_dteQBClosedOn Then
            Else
                cmdSave.Enabled = False
                cmdSaveAndExit.Enabled = False
                MsgBox("This transaction is in the closed period.  Saving has been disabled.")
            End If
        End If
    End Sub

    Public Sub LoadRemitForEditing(v_intPaymentID As Int32)
        ClearAllEntries()
        LoadRemitHeader(v_intPaymentID)
        LoadRemitContribs(v_intPaymentID)
        LoadRemitInvoices(v_intPaymentID)
        ' The change flag is cleared only after all three loads, so the form opens marked as
        ' unchanged no matter what the loads set.
        m_blnRemitChanged = False
    End Sub

End Class
