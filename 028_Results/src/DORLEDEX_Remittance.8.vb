' Loads a saved remittance back into this form for editing. The header comes from
' DORLEDEX_Payments into text boxes; DORLEDEX_PaymentsDetail rows go to two grids: contribution
' splits into ug2 and invoice or unapplied lines into ugInv. While the grids fill, the no-events
' counter is raised and the per-cell handlers are called by hand so derived cells still update.
' The lock-down routines then disable saved cells except amounts. RefreshContributions reuses
' m_dsContribEdit, filled by LoadRemitContribs, to rewrite split amounts in the database when a
' line total changed.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports System.Type
Imports System.Security.AccessControl
Imports QBICommon

Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    'So we stop issueing events

    'The edit RecordsSource


    Public Function LoadRemitHeader(ByVal v_intPaymentID As Integer) As Boolean
        Dim strSQL As String
        Dim dsHeader As DataSet = Nothing
        Dim r As DataRow
        ' Any trapped error shows a message and resumes at the next statement, so the function
        ' still returns True after a failed field assignment.
        On Error GoTo LoadRemitHeaderTrap

        LoadRemitHeader = True
        strSQL = "Select * from DORLEDEX_Payments Where PaymentID = " & v_intPaymentID
        ' Fields are filled only when the dataset opens; otherwise control reaches the False
        ' assignment below.
        If CommonDB.OpenDataSet(strSQL, dsHeader, "header") = True Then
            With dsHeader
                'Populate the fields. Use the On change event to validate
                r = .Tables(0).Rows(0)            'Records to be edited
                txtRemitID.Text = r("PaymentID")
                txtIDDonor.Text = r("DonorID")
                ' The donor Tag is blanked before the leave handler is called directly, unlike the
                ' later fields, whose Tag is set to the loaded value.
                txtIDDonor.Tag = ""
                txtID_Leave(txtIDDonor, Nothing)
                txtIDReceipt.Tag = ""
                ' A ReceiptID of 0 means no receipt, and the receipt box is left as it is.
                If r("ReceiptID") > 0 Then
                    txtIDReceipt.Text = r("ReceiptID")
                    txtID_Leave(txtIDReceipt, Nothing)
                End If

                'set txtTotAmt.Text Else leadIng 0. are lost when txtTotAmt goes thoru leave and 
                '   troubles ensue.
                txtTotAmt.Text = r("PaymentTotalAmount")
                ' The Tag keeps the loaded total as its baseline before the leave handler
                ' reformats the text.
                txtTotAmt.Tag = txtTotAmt.Text
                txtTotAmt_Leave(txtTotAmt, Nothing)
                dtmDate.Text = r("PaymentDate")
                dtmDate.Tag = dtmDate.Text
                cboPayMethod.Value = r("PaymentMethod")
                cboPayMethod.Tag = cboPayMethod.Value
                txtCheckNo.Text = r("PaymentReference")
                txtCheckNo.Tag = txtCheckNo.Text

            End With          'dsHeader
            ' Jumps over the False assignment so a successful load returns True.
            GoTo LoadRemitHeaderExit
        End If
        LoadRemitHeader = False         'open failed.
LoadRemitHeaderExit:
        Exit Function              'Don't want to fall through and trap

LoadRemitHeaderTrap:
        MsgBox("Report Load Pmt Header error: " & Err.Description)
        ' In testing mode the code breaks into the debugger and copies the failing SQL to the
        ' clipboard.
        If fnDMATesting() Then
            Stop
            Clipboard.SetText(strSQL)
        End If
        Resume Next
    End Function

    Public Function LoadRemitContribs(v_intPaymentID As Integer) As Boolean
        Dim strSQL As String
        Dim intRow As Integer
        Dim intMaxRow As Integer
        Dim intPreEntryLineNo As Integer = -1
        ' Clears any dataset from an earlier load so OpenDataSet fills a new one.
        m_dsContribEdit = Nothing
        On Error GoTo LoadRemitContribsTrap

        ' No path sets False, so callers always get True, even after a trapped error.
        LoadRemitContribs = True            '**Any where you exit with no error return True**

        'Load the Edit Rs (m_rsContribEdit) make sure to inc no-events before loading
        'the Edit rs else you'll trigger all your calculational events
        strSQL = "Select * from DORLEDEX_PaymentsDetail where InvoiceID = 0 And "
        strSQL = strSQL & "(IsUnapplied<>'Y' or IsUnApplied is Null) And PaymentID = " & v_intPaymentID
        ' Rows of one EntryLineNo come out adjacent, highest Percentage first, so the first row
        ' read for each line, e.g. the 100% row of an unsplit line, becomes its grid parent.
        strSQL = strSQL & " Order By EntryLineNo, Percentage Desc"          'make sure the parent is first.
        CommonDB.OpenDataSet(strSQL, m_dsContribEdit, "C")
        ' This increment is matched by the decrement after the loop. The assignments below would
        ' otherwise fire the calculation events, and the two calls must stay balanced.
        IncDecNoEvents(1, "LPC S")

        'See if data in rsContribEdit
        With m_dsContribEdit.Tables(0)
            For intRow = 0 To .Rows.Count - 1
                With .Rows(intRow)
                    ' The last grid row is the add-new row, so each new entry line is written
                    ' there.
                    intMaxRow = ug2.Rows.Count - 1           'add row to end
                    ' A new EntryLineNo starts a grid row; more rows for the same line only add
                    ' their amount to it. For example, 30.00 at 60% and 20.00 at 40% give one grid
                    ' row showing 50.00.
                    If .Item("EntryLineNo") <> intPreEntryLineNo Then
                        'Before you add the parent
                        ug2.ActiveRow = ug2.Rows(intMaxRow)         'Add the parent
                        intPreEntryLineNo = .Item("EntryLineNo")
                        ug2.ActiveRow.Cells(ContribSplitIDCol).Value = .Item("SplitID")
                        ug2.ActiveRow.Cells(ContribTypeCol).Value = .Item("SplitType")
                        ug2.ActiveRow.Cells(ContribSubTypeCol).Value = .Item("SubType")
                        ug2.ActiveRow.Cells(ContribPartyAckCol).Value = .Item("PartyAckID")
                        ' Events are suppressed, so each "Entered" routine is called explicitly to
                        ' update the dependent cells.
                        ContribPartyAcknowledgedEntered()            'need explicit update of the id field
                        ug2.ActiveRow.Cells(contribProductCol).Value = .Item("ProductCode")
                        ug2.ActiveRow.Cells(contribPctCol).Value = .Item("Percentage")
                        ug2.ActiveRow.Cells(ContribSRCustCol).Value = .Item("ContactID")
                        SRCustomerEntered()
                        If .Item("AssociateID") <> 0 Then
                            ug2.ActiveRow.Cells(ContribSRJobCol).Value = .Item("AssociateID")
                            SRJobEntered()
                        End If
                        ug2.ActiveRow.Cells(ContribClassCol).Value = .Item("QBI_ClassListID")
                        ug2.ActiveCell = ug2.ActiveRow.Cells(ContribAmtCol)
                        ug2.ActiveCell.Value = .Item("PaymentAmount")
                        ug2.ActiveCell.Tag = .Item("PaymentAmount")
                        m_PrevCellAmt = 0.0001      'Nonzero so row is AddNewed
                        AmountColumnChanged(ug2)
                        SetUg2ReadOnly()
                        ' Appends a fresh empty row, so the next parent lands after this one.
                        AddRowForDataEntry(True, ug2, m_dataTableContrib)            'Refresh Dataview
                    Else
                        'add up the lines
                        ug2.ActiveCell = ug2.ActiveRow.Cells(ContribAmtCol)
                        ' The amount before accumulation is recorded so AmountColumnChanged works
                        ' from the old value to the new sum.
                        m_PrevCellAmt = MyUnformat(ug2.ActiveCell.Value)
                        ug2.ActiveCell.Value = MyUnformat(ug2.ActiveCell.Value) + .Item("PaymentAmount")
                        ug2.ActiveCell.Tag = ug2.ActiveCell.Value
                        AmountColumnChanged(ug2)
                    End If
                End With      '.Rows(intRow)
            Next
        End With

        IncDecNoEvents(-1, "LPC S")
        ' Puts the active cell back on the first cell once loading is done.
        ug2.ActiveCell = ug2.Rows(0).Cells(0)               'added for v 15.2 reseting of the grid

LoadRemitContribsExit:
        Exit Function              '!important needed 
LoadRemitContribsTrap:
        MsgBox("Report Load Contrib error: " & Err.Description)
        If fnDMATesting() Then
            Stop
            Clipboard.SetText(strSQL)
        End If
        Resume Next
    End Function

    Public Function LoadRemitInvoices(v_intPaymentID As Integer) As Boolean
        Dim intRow As Integer
        Dim intMaxRow As Integer
        Dim strSQL As String
        On Error GoTo LoadRemitInvoicesTrap
        m_dsInvEdit = Nothing       'Trying to maintain an intity
        LoadRemitInvoices = True
        'Load the Edit Rs (m_rsContribEdit) make sure to inc no-events before loading
        'the Edit rs else you'll trigger all your calculational events
        strSQL = "Select * from DORLEDEX_PaymentsDetail where (InvoiceID<>0 or IsUnapplied='Y') And "
        strSQL = strSQL & "PaymentID = " & v_intPaymentID
        strSQL = strSQL & " Order By EntryLineNo"         'leave this sort alone
        CommonDB.OpenDataSet(strSQL, m_dsInvEdit, "C")        'm_rsInvEdit

        IncDecNoEvents(1, "LPS")
        'See if data in rsContribEdit
        With m_dsInvEdit.Tables(0)
            For intRow = 0 To .Rows.Count - 1
                With .Rows(intRow)          'm_rsInvEdit
                    intMaxRow = ugInv.Rows.Count - 1           'add row to end
                    ' Each detail row gets its own grid row; unlike contributions, nothing is
                    ' grouped.
                    ugInv.ActiveRow = ugInv.Rows(intMaxRow)

                    ' A row with an invoice goes through invoice lookup; an unapplied row takes
                    ' its customer and job straight from the record.
                    If .Item("InvoiceID") > 0 Then
                        ugInv.ActiveCell = ugInv.ActiveRow.Cells(InvIDcol)
                        ugInv.ActiveCell.Value = .Item("InvoiceID")
                        ugInv.ActiveCell.Tag = .Item("InvoiceID")
                        InvNumberEntered()
                    Else
                        'We are editing invoice unapplied
                        ugInv.ActiveRow.Cells(InvIDcol).Tag = ""             'No old id/value, flag for 0
                        ugInv.ActiveRow.Cells(InvIRCustCol).Value = .Item("ContactID")
                        ugInv.ActiveRow.Cells(InvIRJobCol).Value = .Item("AssociateID")
                        InvCustomerEntered(True)                             'Don't do invoice lookup
                        'massage the invoice date into the ug
                        ugInv.ActiveRow.Cells(InvDateCol).Value = dtmDate.Text
                    End If
                    ugInv.ActiveRow.Cells(InvPartyAckCol).Value = .Item("PartyAckID")
                    InvPartyAcknowledgedEntered()            'Need to make UI item reflect the DB value
                    'InvDateCol is lockDown col
                    ugInv.ActiveCell = ugInv.ActiveRow.Cells(InvAmtCol)
                    ugInv.ActiveCell.Value = .Item("PaymentAmount")
                    ugInv.ActiveCell.Tag = .Item("PaymentAmount")
                    AmountColumnChanged(ugInv)
                    ' Adds this payment back onto the balance due. For example, a balance of 40.00
                    ' with 60.00 applied shows as 100.00.
                    If .Item("InvoiceID") > 0 Then
                        With ugInv.ActiveRow.Cells(InvBalDueCol)
                            .Value += ugInv.ActiveRow.Cells(InvAmtCol).Value
                        End With        'ugInv.ActiveRow.Cells(InvBalDueCol)
                    End If
                    AddRowForDataEntry(True, ugInv, m_dataTableInv)            'manages the active cell
                End With          'm_rsInvEdit
            Next       'intRow
        End With        'm_rsInvEdit
        ugInv.ActiveCell = ugInv.Rows(0).Cells(0)               'added for v 15.2 reseting of the grid
        ' Undoes the earlier increment, after the active cell reset, so that reset fires no
        ' events.
        IncDecNoEvents(-1, "LPE")
LoadRemitInvoicesExit:
        Exit Function

LoadRemitInvoicesTrap:
        MsgBox("Report Load Invoice error: " & Err.Description)
        If fnDMATesting() Then
            Stop
            ' NullB guards the clipboard call in case the trap fires before strSQL is assigned.
            Clipboard.SetText(NullB(strSQL))
        End If
        Resume Next
    End Function
    Private Sub uteContrSrch_ValueChanged(sender As Object, e As EventArgs) Handles uteContrSrch.ValueChanged
        ' The clear button caption becomes "A" followed by the search text; MyDoEvents lets the
        ' form repaint.
        cmdClear.Text = "A" & NullB(uteContrSrch.Text)
        MyDoEvents()
    End Sub
    Private Sub ug_KeyUp(sender As Object, e As KeyEventArgs)
        On Error GoTo ug_KeyUpTrap

        If sender.ActiveCell IsNot Nothing Then
            ' A cell holding only Chr(1) is replaced by a space and selected, so the next
            ' keystroke overwrites it.
            If NullB(sender.ActiveCell.Text) = Chr(1) Then
                ' From here on, errors are ignored without a message.
                On Error Resume Next
                sender.ActiveCell.Value = " "
                sender.ActiveCell.SelectAll()
            End If
        End If

ug_KeyUpExit:
        Exit Sub

ug_KeyUpTrap:
        MsgBox("Error in keyup " & Err.Description)
        Resume Next
    End Sub
    Public Sub IncDecNoEvents(ByVal v_intAdd As Integer, v_strWhere As String)
        ' The counter is shared by every loader, and the increments and decrements must pair up.
        ' The label only feeds the testing log, where code 858 is used, negated for the "*START*"
        ' entry.
        m_intNoEvents += v_intAdd
        If fnDMATesting() Then
            If v_strWhere <> "*START*" Then
                LogMe(v_strWhere & " " & v_intAdd & " --> " & m_intNoEvents, 858)
            Else
                LogMe(v_strWhere & " " & v_intAdd & " --> " & m_intNoEvents, -858)
            End If
        End If
    End Sub
    '-------------------------------------------------
    Private Shared Sub Column_Changing _
         (sender As Object, _
          e As System.Data.DataColumnChangeEventArgs)
        On Error GoTo Column_Changing_Trap

        ' A blank proposed value for a String column is stored as a single space; other column
        ' types pass through unchanged.
        If NullB(e.ProposedValue) = "" Then
            If e.Column.DataType.Name = "String" Then
                e.ProposedValue = " "
            End If
        End If

Column_Changing_Exit:
        Exit Sub

Column_Changing_Trap:
        MsgBox("Error in changing event: " & Err.Description)
        Resume Next
    End Sub

    Public Sub LockDownContributions()

        On Error GoTo LockDownContributionsTrap
        Dim intRow As Short
        Dim intCol As Short
        With ug2
            ' Stops at Count - 2 so the trailing add-new row stays editable.
            For intRow = 0 To .Rows.Count - 2           'leave add new row available
                For intCol = 0 To .Rows(intRow).Cells.Count - 1
                    ' Only the amount and view-splits cells stay active on saved contribution
                    ' rows.
                    If intCol = ContribAmtCol Or intCol = ContribViewSplitsCol Then
                    Else
                        .Rows(intRow).Cells(intCol).Activation = Activation.Disabled
                    End If
                Next        'intcol
            Next        'introw
        End With        'ug2
LockDownContributionsExit:
        Exit Sub

LockDownContributionsTrap:
        MsgBox("error in Lockdown Contribs " & Err.Description)
        If fnDMATesting() Then Stop
        Resume Next
    End Sub
    Public Sub LockDownInvoices()
        On Error GoTo LockDownInvoicesTrap
        Dim intRow As Short
        Dim intCol As Short
        With ugInv
            For intRow = 0 To .Rows.Count - 2           'leave add new row available
                For intCol = 0 To .Rows(intRow).Cells.Count - 1
                    ' The invoice ID cell is disabled only when it holds an ID greater than 0, so
                    ' unapplied rows can still get an invoice.
                    If intCol = InvIDcol Then
                        If NullZ(.Rows(intRow).Cells(intCol).Value) > 0 Then
                            ugInv.Rows(intRow).Cells(intCol).Activation = Activation.Disabled
                        End If
                    End If
                    ' Every other column except amount is disabled.
                    If intCol = InvAmtCol Or intCol = InvIDcol Then
                    Else
                        .Rows(intRow).Cells(intCol).Activation = Activation.Disabled
                    End If
                Next        'intcol
            Next        'introw
        End With        'ugInv

LockDownInvoicesExit:
        Exit Sub

LockDownInvoicesTrap:
        MsgBox("error in Lockdown Contribs " & Err.Description)
        If fnDMATesting() Then Stop
        Resume Next
    End Sub
    Public Sub ShowHideEdit(ByVal v_intRecID As Integer)
        ' A positive ID shows the edit label and ID; zero or less hides them and stores 0.
        If v_intRecID > 0 Then
            txtRemitID.Text = v_intRecID
            txtRemitID.Visible = True
            lblEdit.Visible = True
        Else
            txtRemitID.Text = 0
            txtRemitID.Visible = False
            lblEdit.Visible = False
        End If
    End Sub
    Public Sub RefreshContributions()          'refresh the contrib fields when the amt changes but the percents dont.
        Dim intCount As Integer = 0
        Dim intMaxRow As Integer
        Dim curNewAmt As Double
        Dim sglpct As Single
        Dim strSQL As String
        Dim curCalcPct As Double
        Dim sglRunningPct As Single = 0
        Dim curRunningAmt As Double = 0
        Dim intLastPctStartRow As Integer
        Dim curLastPctNewAmt As Double = 0
        Dim intLastEntryLine As Integer
        Dim C As String
        Dim intPreEntryLineNo As Integer = -1
        intLastPctStartRow = -1

        ' Walks the saved detail rows loaded by LoadRemitContribs, not the grid, so that method
        ' must have run first.
        intMaxRow = m_dsContribEdit.Tables(0).Rows.Count
        With m_dsContribEdit.Tables(0)
            For intCount = 0 To intMaxRow - 1
                With .Rows(intCount)
                    ' EntryLineNo is 1-based; subtracting 1 gives the parent's row index in ug2.
                    intLastEntryLine = .Item("EntryLineNo") - 1
                    sglpct = .Item("Percentage")
                    ' curCalcPct holds the line's current total amount, not a percentage.
                    curCalcPct = ug2.Rows(intLastEntryLine).Cells(ContribAmtCol).Value
                    'did the amount change? yes
                    If curCalcPct <> Val(ug2.Rows(intLastEntryLine).Cells(ContribAmtCol).Tag) Then
                        m_blnRemitChanged = True
                        ' Each split is the total times its percentage, rounded to cents. For
                        ' example, 10.00 at 33.34% gives 3.334, stored as 3.33.
                        curNewAmt = Round(curCalcPct * sglpct / 100, 2)             'Not gonna leave it up to the ug to round it.
                        strSQL = "Update DORLEDEX_PaymentsDetail set PaymentAmount = " & curNewAmt
                        strSQL = strSQL & ", " & fnUpdatedOnBy()
                        strSQL = strSQL & " WHERE PaymentDetailID = " & .Item("PaymentDetailID")
                        CommonDB.ExecuteSQL(strSQL)
                        ' The change is logged once per entry line, however many split rows it
                        ' has.
                        If intLastEntryLine <> intPreEntryLineNo Then
                            intPreEntryLineNo = intLastEntryLine
                            C = "Contribution  Line # " & intLastEntryLine + 1 & " SR Customer: " & ug2.Rows(intLastEntryLine).Cells(ContribSRCustCol).Text
                            C = C & " Amount changed from " & ug2.Rows(intLastEntryLine).Cells(ContribAmtCol).Tag & " to " & curCalcPct
                            DORLEDEXChangeLog(C)
                        End If
                        ' Splits under 100% are summed until their percentages reach 100. Any cent
                        ' gap between the summed amounts and the line total is moved onto the
                        ' group's first split. For example, 10.00 split 33.33/33.33/33.34 gives
                        ' 3.33 each, 9.99 in all, so the first split becomes 3.34.
                        If sglpct <> 100 Then
                            If intLastPctStartRow = -1 Then
                                intLastPctStartRow = intCount
                                curLastPctNewAmt = curNewAmt
                            End If
                            sglRunningPct = sglRunningPct + sglpct
                            curRunningAmt = curRunningAmt + curNewAmt
                            If sglRunningPct >= 100 Then
                                If curRunningAmt <> curCalcPct Then
                                    curLastPctNewAmt = Round(curLastPctNewAmt - (curRunningAmt - curCalcPct), 2)
                                    strSQL = "Update DORLEDEX_PaymentsDetail set PaymentAmount = " & curLastPctNewAmt
                                    strSQL = strSQL & ", " & fnUpdatedOnBy()
                                    strSQL = strSQL & " WHERE PaymentDetailID = " & m_dsContribEdit.Tables(0).Rows(intLastPctStartRow).Item("PaymentDetailID")
                                    CommonDB.ExecuteSQL(strSQL)
                                End If
                                ' The accumulators are reset so the next split group starts fresh.
                                sglRunningPct = 0
                                curRunningAmt = 0
                                intLastPctStartRow = -1
                            End If
                        End If
                    End If
                End With      '.Rows(intCount)
            Next

        End With      'm_dsContribEdit.Tables(0)
    End Sub
    ''' <summary>
    ''' Returns "UpdatedOn = &lt;date&gt;, UpdatedBy = &lt;user&gt;" with no leading comma, so
    ''' callers put ", " before it in their SET clause.
    ''' </summary>
    Public Function fnUpdatedOnBy() As String
        fnUpdatedOnBy = "UpdatedOn  = " & SQLDate(Sys.DB_Type, Now, Now) & ", "
        fnUpdatedOnBy = fnUpdatedOnBy & "UpdatedBy = " & SQLString(Security.ProperUserID)
    End Function

End Class
