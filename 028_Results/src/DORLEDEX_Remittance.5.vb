' Runs the remittance entry form's payment-type list, save and clear commands, and the cell
' handlers for the contribution grid (ug2) and the invoice grid (ugInv). Saving sends a positive
' remittance ID down the update path, which writes contribution rows, invoice rows and, if
' changed, the header. Any other ID is inserted through SaveThisScreen. After a save or clear,
' ClearAllEntries and InitializeAllEntries run as a pair. Cell handlers fill related cells from
' database rows or dropdown rows, and bracket those writes with IncDecNoEvents(1, …) and
' IncDecNoEvents(-1, …) calls.
Imports Infragistics.Win.UltraWinGrid
Imports ResultsBusinessLogic.SharedSqlLogic
Imports ResultsBusinessLogic.ShareableService

Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Binds the combo to the Code/Description rows of Lookup_PaymentTypes, so Code is the stored
    ''' value and Description is what the user sees.
    ''' </summary>
    Public Sub FillPayTypes(ByVal r_cboA As UltraCombo)

        Dim dtbl As DataTable = New DataTable
        Dim Rst As DataSet = New DataSet
        Dim strSQL As String

        On Error GoTo ErrorHandler

        strSQL = "Select Code, Description from Lookup_PaymentTypes"

        ' On an error, Resume Next continues with the following statement, so the binding and
        ' layout lines still run one by one, each able to raise its own message.
        CommonDB.OpenDataSet(strSQL, Rst, "MySet")
        r_cboA.SetDataBinding(Rst, "MySet")
        r_cboA.ValueMember = "Code"
        r_cboA.DisplayMember = "Description"
        ' Column 0 is Code; hiding it leaves only the description visible in the dropdown.
        r_cboA.DisplayLayout.Bands(0).Columns(0).Hidden = True
        r_cboA.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
        ' The description column is sized to its contents first and then tripled, so a 60-pixel
        ' auto width becomes 180.
        r_cboA.DisplayLayout.Bands(0).Columns(1).Width = r_cboA.DisplayLayout.Bands(0).Columns(1).Width * 3
        r_cboA.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(239, 239, 239)

        Exit Sub

ErrorHandler:
        MsgBox("Error in FPT 1: " & Err.Description)
        Resume Next
    End Sub

    Private Sub txtTotAmt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotAmt.Leave

        Me.txtTotAmt.Text = Format(MyUnformat(Me.txtTotAmt.Text), "#,##0.00")
        Me.txtRemaining.Text = Format(MyUnformat(Me.txtTotAmt.Text) - MyUnformat(Me.txtAmtSoFar.Text), "#,##0.00")

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        SaveOrUpdateThisScreen(False)

    End Sub

    ''' <summary>
    ''' Returns True only when the chosen path finishes. A failed validation, or a SaveThisScreen
    ''' result of -123, leaves the initial False.
    ''' </summary>
    Public Function SaveOrUpdateThisScreen(ByVal v_blnExitAfter As Boolean) As Boolean
        Dim intNewId As Integer
        Dim dtmHoldDate As Date

        On Error GoTo ErrorHandler
        SaveOrUpdateThisScreen = False

        ' Val yields 0 for blank or non-numeric text, so a new entry with no ID always takes the
        ' insert branch.
        If Val(txtRemitID.Text) > 0 Then    'is this an update?

            'Update
            If ValidateThisScreen() Then
                'we will do an update here
                m_blnRemitChanged = False

                ' Contribution rows are saved before invoice rows, and both are saved before the
                ' header decision below. The header is refreshed only when m_blnRemitChanged is
                ' set, for example by the date comparison that follows.
                RefreshContributions()
                SaveContributionRows(CInt(txtRemitID.Text), Val(txtContrCnt.Text))
                'all detail records should have been saved at this point without problem
                RefreshInvoices()
                SaveInvoiceRows(CInt(txtRemitID.Text), Val(txtInvCnt.Text))

                'now save the header
                If DateTime.Compare(CDate(dtmDate.Text), CDate(dtmDate.Tag)) <> 0 Then
                    'date has changed
                    m_blnRemitChanged = True

                End If

                ' The date control's Tag holds the date it was loaded with. A different current
                ' date alone is enough to rewrite the header.
                If m_blnRemitChanged Then
                    RefreshHeader()
                    MsgBox("Entry " & txtRemitID.Text & " Updated")
                Else
                    MsgBox("Nothing was changed")
                End If

                ' When the form stays open, the entry date is kept across the reset so the next
                ' entry starts on the same date.
                If Not v_blnExitAfter Then
                    dtmHoldDate = Me.dtmDate.Value
                    ClearAllEntries()
                    InitializeAllEntries(dtmHoldDate)
                End If

                SaveOrUpdateThisScreen = True
            End If
        Else
            'Save
            intNewId = SaveThisScreen()

            ' SaveThisScreen returns -123 when no record was created; any other value is reported
            ' as the new remittance ID.
            If intNewId <> -123 Then
                SaveOrUpdateThisScreen = True

                If v_blnExitAfter Then
                    MsgBox("Entry saved as Remittance ID " & intNewId & ".  Will now exit")

                Else
                    dtmHoldDate = dtmDate.Value
                    ClearAllEntries()
                    InitializeAllEntries(dtmHoldDate)
                    MsgBox("Entry saved as Remittance ID " & intNewId & ".  Please enter the next item")

                End If

                ' Focus returns to the donor ID after both insert outcomes, ready for the next
                ' entry or the exit.
                txtIDDonor.Focus()
            End If
        End If

        Exit Function
' Because of Resume Next, an error partway through continues with the following statement, and the
' function returns whatever value it had already set.
ErrorHandler:
        MsgBox("Error in CSV " & Err.Description)
        ' When fnVELRIVIATesting returns True, Stop breaks into an attached debugger before
        ' resuming.
        If fnVELRIVIATesting() Then Stop
        Resume Next
    End Function

    ''' <summary>
    ''' Resets the header fields and their Tags, and resets the payment method to "Check". Both
    ''' grids' tables are emptied and each gets one fresh entry row, which cmdClear_Click relies on
    ''' when it reads Rows(0).
    ''' </summary>
    Public Sub ClearAllEntries()

        Me.txtIDDonor.Text = ""
        Me.txtIDDonor.Tag = ""
        Me.txtIDReceipt.Text = ""
        Me.txtIDReceipt.Tag = ""
        Me.txtDisplayNameDonor.Text = ""
        Me.txtDisplayNameReceipt.Text = ""
        Me.txtAddressDonor.Text = ""
        Me.txtAddressReceipt.Text = ""

        Me.cboPayMethod.Text = "Check"
        Me.txtCheckNo.Text = ""
        Me.txtTotAmt.Text = ""
        Me.txtRemaining.Text = ""
        Me.txtAmtSoFar.Text = ""

        m_dataTableContrib.Rows.Clear()
        m_dataTableInv.Rows.Clear()

        AddRowForDataEntry(True, ug2, m_dataTableContrib)
        AddRowForDataEntry(True, ugInv, m_dataTableInv)

        ' The header is unlocked so a new entry can be typed.
        ShowHideEdit(0)
        LockDownHeader(False)

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click

        ' Shows the current m_intNoEvents value in the status box, prefixed with "C1: ".
        Me.txtStatus.Text = "C1: " & m_intNoEvents

        ' Confirmation is asked only when the first row of either grid, or the donor ID, holds
        ' something. An untouched form clears silently.
        If (ug2.Rows(0).Cells(0).Text <> "" Or ugInv.Rows(0).Cells(0).Text <> "" Or Me.txtIDDonor.Text <> "") Then
            If MsgBox("Are you sure you want to clear all your entries?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ClearAllEntries()
        ' Unlike the save path, a manual clear starts the new entry on the current date and time.
        InitializeAllEntries(Now)

        cmdSave.Enabled = True
        cmdSaveAndExit.Enabled = True


    End Sub

    ''' <summary>
    ''' Fills the active contribution row from one split row. Ordering by Percentage descending and
    ''' then IndexNo picks the largest-share split; IndexNo breaks ties. o_blnNoFillSplitID keeps
    ''' whatever split ID the row already shows.
    ''' </summary>
    Public Sub SplitIDSelected(ByVal v_strSplitType As String, ByVal v_strSplitSubType As String, Optional ByVal o_blnNoFillSplitID As Boolean = False)

        Dim strSQL As String
        Dim Art As CommonDBLayer.Arrayset = Nothing

        IncDecNoEvents(0, "SplitIDSelStart")

        On Error GoTo ErrorHandler

        strSQL = "Select Top 1 * from DORLEDEX_SubTypesSplits where SplitType = " & SQLString(v_strSplitType)
        strSQL = strSQL & " AND SubType = " & SQLString(v_strSplitSubType)
        strSQL = strSQL & " Order By Percentage Desc, IndexNo"

        CommonDB.OpenArraySet(strSQL, Art)

        ' This increment and the decrement at the end enclose every cell write below. Resume Next
        ' in the handler lets the decrement still be reached after an error.
        IncDecNoEvents(1, "SI S")

        With ug2.ActiveRow

            If Not o_blnNoFillSplitID Then
                .Cells(ContribSplitIDCol).Value = NullB(Art.Fields("SplitID").value)
            End If

            .Cells(ContribTypeCol).Value = Art.Fields("SplitType").value
            ' The subtype list is refilled for this row before SubType is assigned, so the new
            ' value can match an entry in the list.
            FillContribSubTypeList(.Index)      'just checking
            .Cells(ContribSubTypeCol).Value = Art.Fields("SubType").value

            .Cells(contribProductCol).Value = NullB(Art.Fields("ProductCode").value)
            .Cells(contribPctCol).Value = NullZ(Art.Fields("Percentage").value)
            .Cells(ContribClassCol).Value = NullB(Art.Fields("ClassQBI_ListID").value)

            FillContribSubTypeList(-1)        'fill the last row's subtype since were done processing
            ' SetUg2ReadOnly marks the product cell NoEdit, so the two lines that follow must come
            ' after it for Disabled to win.
            SetUg2ReadOnly()

            If NullB(Art.Fields("ProductCode").value) = "" Then ug2.Rows(.Index).Cells(contribProductCol).Activation = Activation.Disabled
            If NullB(Art.Fields("ClassQBI_ListID").value) = "" Then ug2.Rows(.Index).Cells(ContribClassCol).Activation = Activation.Disabled

        End With
        IncDecNoEvents(-1, "SI E")
        Exit Sub

ErrorHandler:
        MsgBox("Please Report error in SIDS: " & Err.Description)
        Resume Next
    End Sub


    ''' <summary>
    ''' Cells from the subtype column to the end are ActivateOnly until a subtype exists and
    ''' editable after. Percentage and product are always NoEdit, and subtype becomes editable once
    ''' a type is present, which overrides the loop.
    ''' </summary>
    Public Sub SetUg2ReadOnly()
        Dim iRow As Integer
        Dim strType As String
        Dim enumActivation As Integer
        Dim scan As Short


        With ug2.ActiveRow
            strType = NullB(.Cells(ContribSubTypeCol).Value)

            enumActivation = IIf(strType = "", Activation.ActivateOnly, Activation.AllowEdit)

            For scan = ContribSubTypeCol To .Cells.Count - 1
                .Cells(scan).Activation = enumActivation
            Next scan

            .Cells(contribPctCol).Activation = Activation.NoEdit
            .Cells(contribProductCol).Activation = Activation.NoEdit

            If NullB(.Cells(ContribTypeCol).Value) <> "" Then
                .Cells(ContribSubTypeCol).Activation = Activation.AllowEdit
            End If
        End With

    End Sub

    Public Function ContribPartyAcknowledgedEntered() As Boolean

        ' Returns AddDisplayNameToCell's result for the party-acknowledged cell of the active row.
        ContribPartyAcknowledgedEntered = AddDisplayNameToCell(ug2, ug2.ActiveRow.Index, ContribPartyAckCol)
    End Function

    Public Function SRCustomerEntered() As Boolean
        On Error GoTo ErrorHandler
        SRCustomerEntered = True

        ' The job list is refilled only when the customer cell was accepted. A rejection makes the
        ' function return False.
        If AddDisplayNameToCell(ug2, ug2.ActiveRow.Index, ContribSRCustCol) Then
            FillContribJobList(-1)
        Else
            SRCustomerEntered = False
        End If
        Exit Function
ErrorHandler:
        MsgBox("Report error in Customer Entered: " & Err.Description)
        Resume Next
    End Function

    Public Sub SRSplitIDEntered()
        'attempt to find a matching split in the list
        Dim rowX As UltraGridRow
        Dim i As Integer = -1
        Dim strSplitType As String
        Dim strSplitSubType As String

        ' A typed value with no selection is looked up through GetText, which writes the matching
        ' row index into i. A clicked row supplies its index directly. With neither, i stays -1
        ' and nothing is filled.
        If udropSplitID.SelectedRow Is Nothing And NullB(udropSplitID.Text) <> "" Then
            'text was entered but no selection yet
            udropSplitID.GetText(udropSplitID.Text, i)

        ElseIf Not udropSplitID.SelectedRow Is Nothing Then
            'user clicked on a splitid
            i = udropSplitID.SelectedRow.Index
        End If

        If i > -1 Then
            rowX = udropSplitID.Rows(i)

            ' Columns 1 and 2 of the split dropdown hold the split type and subtype that
            ' SplitIDSelected queries by.
            strSplitType = rowX.Cells(1).Value
            strSplitSubType = rowX.Cells(2).Value

            rowX = Nothing

            IncDecNoEvents(0, "ACU M0020 S")
            SplitIDSelected(strSplitType, strSplitSubType)
            IncDecNoEvents(0, "ACU M0020 E")
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the row's customer is blank and the customer cell has no own value list. The
    ''' selected job row then supplies the customer from column 3 and a split ID from column 4.
    ''' </summary>
    Public Function SRJobEntered() As Boolean
        Dim i As Integer
        Dim iCust As Integer
        Dim scan As Integer
        Dim intRow As Integer
        Dim strSplitID As String

        On Error GoTo ErrorHandler
        SRJobEntered = True
        intRow = ug2.ActiveRow.Index

        If Trim(NullB(ug2.Rows(intRow).Cells(ContribSRCustCol).Value)) = "" Then
            If ug2.Rows(intRow).Cells(ContribSRCustCol).ValueList Is Nothing Then

                If Not udropJob.SelectedRow Is Nothing Then
                    scan = udropJob.SelectedRow.Index
                    If scan >= 0 Then

                        iCust = Val(udropJob.Rows(scan).Cells(3).Value)
                        If iCust > 0 Then
                            ' The customer is written and processed only when it differs, so
                            ' SRCustomerEntered does not rerun for the same value.
                            If NullZ(ug2.Rows(intRow).Cells(ContribSRCustCol).Value) <> iCust Then

                                ug2.Rows(intRow).Cells(ContribSRCustCol).Value = iCust
                                SRCustomerEntered()

                            End If
                        End If
                        strSplitID = NullB(udropJob.Rows(scan).Cells(4).Value)

                        ' A split ID already on the row is never overwritten by the job's default.
                        If strSplitID <> "" And Trim(NullB(ug2.Rows(intRow).Cells(ContribSplitIDCol).Value)) = "" Then

                            ug2.ActiveCell = ug2.Rows(intRow).Cells(ContribSplitIDCol)
                            ug2.ActiveCell.Value = strSplitID
                            ' The dropdown text is set so that SRSplitIDEntered can find the split
                            ' through its text lookup when no dropdown row is selected.
                            udropSplitID.Text = strSplitID

                            SRSplitIDEntered()

                        End If
                    End If

                End If
            End If
        End If

        Exit Function
ErrorHandler:
        MsgBox("Report error in Job Entered: " & Err.Description)
        Resume Next
    End Function


    ''' <summary>
    ''' The customer cell holds either a bare ID or "ID · Name", joined by Chr(183). A bare 12
    ''' becomes "12 · " plus the looked-up name. Val still reads 12 from the formatted form, so
    ''' running this again leaves it unchanged. With v_blnNoListChange True, the job and invoice
    ''' lists and the job value are left alone.
    ''' </summary>
    Public Sub InvCustomerEntered(ByVal v_blnNoListChange As Boolean)

        On Error GoTo ErrorHandler

        Dim iRow As Integer
        Dim iCust As Integer
        Dim strCustID As String
        Dim strName As String

        iRow = ugInv.ActiveRow.Index

        strCustID = NullB(ugInv.Rows(iRow).Cells(InvIRCustCol).Value)
        iCust = Val(strCustID)

        If InStr(strCustID, Chr(183)) = 0 Then
            If iCust > 0 Then
                strName = GetContactNameFromRecID(iCust, "", Nothing)
                ugInv.Rows(iRow).Cells(InvIRCustCol).Value = iCust & " " & Chr(183) & " " & strName
            End If
        End If

        If Not v_blnNoListChange Then
            FillInvJobList(Nothing, iRow)
            FillInvNoList(Nothing, iRow)

            IncDecNoEvents(1, "ICx S")
            ugInv.Rows(iRow).Cells(InvIRJobCol).Value = ""
            IncDecNoEvents(-1, "ICx E")
        End If

        ' The party acknowledged defaults to the same formatted customer text.
        If iCust > 0 Then
            ugInv.Rows(iRow).Cells(InvPartyAckCol).Value = ugInv.Rows(iRow).Cells(InvIRCustCol).Value
        End If

        Exit Sub
ErrorHandler:
        MsgBox("Report error in Customer Entered: " & Err.Description)
        Resume Next

    End Sub

    Public Sub InvJobEntered()

        Dim i As Integer
        Dim iJob As Integer
        Dim strJob As String
        Dim iRow As Integer

        On Error GoTo ErrorHandler

        iRow = ugInv.ActiveRow.Index
        strJob = NullB(ugInv.Rows(iRow).Cells(InvIRJobCol).Value)
        iJob = Val(strJob)

        ' A customer is derived from the job only when the row has none.
        If NullZ(ugInv.Rows(iRow).Cells(InvIRCustCol).Value) = 0 Then
            Dim objUD As UltraDropDown

            ' A row-specific value list takes priority over the shared udropInvJob dropdown.
            If ugInv.Rows(iRow).Cells(InvIRJobCol).ValueList Is Nothing Then
                objUD = udropInvJob
            Else
                objUD = ugInv.Rows(iRow).Cells(InvIRJobCol).ValueList
            End If

            If iJob > 0 Then
                'NOTE: THIS WILL LEAVE INITIAL JOB NUMBERS IN THE JOBNUMBER COL.  THIS IS OK.
                i = FindColumnInADropdown(objUD, iJob, 2)
            End If

            IncDecNoEvents(1, "IVa S")
            ugInv.Rows(iRow).Cells(InvIRCustCol).Value = i

            IncDecNoEvents(-1, "IVa E")

            ' True keeps the job just entered, instead of clearing it as a customer change
            ' otherwise would.
            InvCustomerEntered(True)
            FillInvJobList(Nothing, iRow)
        End If

        FillInvNoList(Nothing, iRow)

        Exit Sub
ErrorHandler:
        MsgBox("Report error in Invoice Job Entered: " & Err.Description)
        Resume Next

    End Sub

    Public Sub InvNumberEntered()
        Dim ID As Integer

        Dim strSQL As String
        Dim iInvoice As Integer
        Dim iContact As Integer
        Dim iShipToAssoc As Integer
        Dim iRow As Integer
        Dim scan As Integer
        Dim Art As CommonDBLayer.Arrayset = Nothing

        On Error GoTo ErrorHandler
        iRow = ugInv.ActiveRow.Index

        iInvoice = NullZ(ugInv.Rows(iRow).Cells(InvIDcol).Value)
        ' The same invoice may appear on only one row. A duplicate empties the cell, refocuses it
        ' and zeroes iInvoice so the lookup below is skipped.
        For scan = 0 To ugInv.Rows.Count - 1
            If Not scan = iRow And iInvoice <> 0 Then
                If iInvoice = NullZ(ugInv.Rows(scan).Cells(InvIDcol).Value) Then
                    MsgBox("You already have an invoice payment line for " & iInvoice & ".  Please select a different Invoice")
                    ugInv.Rows(iRow).Cells(InvIDcol).Value = m_objEmptyCellValue
                    ugInv.ActiveCell = ugInv.Rows(iRow).Cells(InvIDcol)
                    iInvoice = 0
                End If
            End If
        Next scan

        If iInvoice > 0 Then        'fill in the rest of the information for this invoice

            strSQL = "Select * from Results_Orders where InvoiceID = " & iInvoice

            If CommonDB.OpenArraySet(strSQL, Art) Then
                iContact = NullZ(Art.Fields("ContactID").value)
                iShipToAssoc = NullZ(Art.Fields("ShipToAssociateID").value)

                IncDecNoEvents(1, "INw S")

                With ugInv.Rows(iRow)
                    ' Customer is set and formatted before the job, because InvCustomerEntered
                    ' works on the active row and, with True, leaves the job cell for the next
                    ' line.
                    .Cells(InvIRCustCol).Value = iContact
                    InvCustomerEntered(True)
                    .Cells(InvIRJobCol).Value = iShipToAssoc
                    .Cells(InvDateCol).Value = NullB(Art.Fields("InvoiceDate").value)       'date
                    .Cells(InvBalDueCol).Value = Art.Fields("BalanceDueAmount").value           'balance
                    'Form default values

                    .Cells(InvIRCustCol).Activation = Activation.NoEdit
                    ' Once an invoice fills the row, customer, job and donor are locked to the
                    ' invoice's values.
                    .Cells(InvIRJobCol).Activation = Activation.NoEdit

                    .Cells(InvDonorCol).Activation = Activation.NoEdit

                End With

                IncDecNoEvents(-1, "INw S")

            End If

        End If

        Exit Sub
ErrorHandler:
        MsgBox("Report error in Invoice Number Entered: " & Err.Description)
        Resume Next

    End Sub

    Public Sub InvDonorEntered()
        Dim iDonor As Integer
        ' A value typed in the donor column is copied into the invoice ID column, then handled by
        ' InvNumberEntered's duplicate check and lookup.
        With ugInv.ActiveRow
            iDonor = NullZ(.Cells(InvDonorCol).Value)
            If iDonor > 0 Then
                IncDecNoEvents(1, "IDd S")
                .Cells(InvIDcol).Value = iDonor
                IncDecNoEvents(-1, "IDd E")
                InvNumberEntered()
            End If
        End With

    End Sub

    Public Sub InvPartyAcknowledgedEntered()
        On Error GoTo ErrorHandler

        ' The result of AddDisplayNameToCell is not used here, unlike the contribution-grid
        ' version.
        AddDisplayNameToCell(ugInv, ugInv.ActiveRow.Index, InvPartyAckCol)

        Exit Sub

ErrorHandler:
        MsgBox("Report error in Party Acknowledged Entered: " & Err.Description)
        Resume Next

    End Sub

    Private Sub cmdEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditor.Click

        ' The split editor is modal, so Dispose runs only after it closes.
        Dim f As New DORLEDEX_SplitEditor

        f.ShowDialog()
        f.Dispose()

        ' Nothing here reloads split data after the editor closes, which is why the user is told
        ' to reopen the form.
        MsgBox("Please exit this form and come back in to make sure any changes are loaded.")

    End Sub

    Private Sub uteContrViewSplits_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uteContrViewSplits.ValueChanged

    End Sub

    Private Sub uteContrViewSplits_EditorButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uteContrViewSplits.EditorButtonClick

        ' Shows the splits for whichever contribution row is active when the editor button is
        ' clicked.
        ViewSplitOnRow(ug2.ActiveRow.Index)

    End Sub

End Class
