Imports System.ComponentModel
Imports System.Math
Imports CommonDBLayer
Imports TorviLin
Imports ResultsFramework
Imports ResultsBusinessLogic
Imports Infragistics.Win.UltraWinGrid

Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    ' There may be more than one on the screen

    Public Sub FillContribJobList(Optional l_intRow As Integer = -1)
        '****************************
        '*   This will fill the drop-downs for ALL of the drop-donws in the grid
        '****************************
        Dim l_rs As DataSet = Nothing
        Dim l_strSQL As String
        Dim l_strContact As String
        Dim l_strLastRowStarted As String
        Dim l_cbxDropJob As UltraDropDown
        Dim l_lDonor As Integer
        Dim l_strJob As String
        Dim l_dvContrib As New DataView
        Dim l_intAssociateID As Int32
        Dim l_intDisplayName As Int32
        Dim l_intShowThis As Int32
        Dim l_intContactID As Int32
100:
        On Error GoTo L1
        If l_intRow = -1 Then
            l_intRow = ug2.ActiveRow.Index
        End If

200:
        ' One drop-down is created per ug2 row so each row's Job list can be filtered by that
        ' row's own customer, and arlDropJobs index always equals the row index. The value -99
        ' means no row, so no drop-down is created for it. For example, a count of 7 produces the
        ' name "udropJob_07".
        While (l_intRow + 1) > arlDropJobs.Count And l_intRow <> -99
            l_cbxDropJob = New UltraDropDown()
            l_cbxDropJob.Name = "udropJob_" + Strings.Right("0" & CStr(arlDropJobs.Count), 2)
            l_cbxDropJob.Tag = arlDropJobs.Count
            AddHandler l_cbxDropJob.AfterCloseUp, AddressOf ug2_AfterCloseUp
            arlDropJobs.Add(l_cbxDropJob)
            Controls.Add(l_cbxDropJob)
        End While

300:
        If l_intRow <> -99 Then
            l_cbxDropJob = arlDropJobs(l_intRow)
            l_lDonor = NullZ(ug2.Rows(l_intRow).Cells(ContribSRCustCol).Value)
            ' A row with no customer has no per-row list. It falls back to the shared udropJob,
            ' and from here on it is handled like the column-level case (-99).
            If l_lDonor = 0 Then
                l_cbxDropJob = udropJob
                ug2.Rows(l_intRow).Cells(ContribSRJobCol).ValueList = Nothing
                l_intRow = -99
            End If
400:
        Else
            l_cbxDropJob = udropJob
            l_lDonor = 0
        End If

        Dim l_strDisp As String
500:
        ' Access joins strings with & and can join the numeric AssociateID directly. Other
        ' databases use + and need AssociateID cast to VarChar.
        If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            l_strDisp = "(DisplayName & ' - ' & AssociateID)"
        Else
            l_strDisp = "(DisplayName + ' - ' + Cast(AssociateID as VarChar))"
        End If
600:
        l_strSQL = "Select AssociateID, DisplayName, " + l_strDisp + " as ShowThis, ContactID, DefaultSplitID FROM Results_ContactAssociates "
        ' The column order of this select sets the indexes used below: DisplayName 0, AssociateID
        ' 1, ShowThis 2, ContactID 3. Reordering the columns means changing those indexes as well.
        l_strSQL = "Select  DisplayName, AssociateID, " + l_strDisp + " as ShowThis, ContactID, DefaultSplitID FROM Results_ContactAssociates "
        l_strSQL = l_strSQL + " WHERE AssociateType = 'FUND' "
        If l_lDonor <> 0 Then
            ' With no donor, every FUND associate is listed. With a donor, only that contact's
            ' associates are listed.
            l_strSQL = l_strSQL + " AND ContactID = " & l_lDonor
        End If
        l_strSQL = l_strSQL + " ORDER By DisplayName"

700:
        l_intDisplayName = 0
        l_intAssociateID = 1
        l_intShowThis = 2
        l_intContactID = 3

800:
        Call Program.CommonDB.OpenDataSet(l_strSQL, l_rs, "MySet")
        l_cbxDropJob.SetDataBinding(l_rs, "MySet")
        l_cbxDropJob.ValueMember = "AssociateID"
        l_cbxDropJob.DisplayMember = "ShowThis"

900:
        l_cbxDropJob.DisplayLayout.Bands(0).Columns(l_intDisplayName).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
        ' Column 0 is DisplayName itself, so this triples its auto-sized width. For example, 80
        ' becomes 240.
        l_cbxDropJob.DisplayLayout.Bands(0).Columns(l_intDisplayName).Width = l_cbxDropJob.DisplayLayout.Bands(0).Columns(0).Width * 3
        l_cbxDropJob.DisplayLayout.Bands(0).Columns(l_intShowThis).Hidden = True
        ' Only per-row lists hide ContactID. The shared list spans all contacts, so ContactID
        ' stays visible there.
        If l_intRow <> -99 Then l_cbxDropJob.DisplayLayout.Bands(0).Columns(l_intContactID).Hidden = True

1000:
        l_cbxDropJob.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(CInt(239), CInt(239), CInt(239))
        l_cbxDropJob.DisplayLayout.Bands(0).ColHeadersVisible = True

1100:
        If l_intRow <> -99 Then
            ug2.Rows(l_intRow).Cells(ContribSRJobCol).ValueList = l_cbxDropJob
        Else
            ug2.DisplayLayout.Bands(0).Columns(ContribSRJobCol).ValueList = udropJob
        End If

1200:
        ' All of the following is done to get the EditRow loaded with data from the
        ' database. Without this, the dropdown Changed event does not load all of 
        ' the other caculated fields since we are only using displaymember fields on this form
        If l_intRow <> -99 Then
            ' When the customer has exactly one job, it is filled in automatically. The comparison
            ' avoids setting the same value again, which would raise another cell update.
            If l_rs.Tables("MySet").Rows.Count = 1 Then
                If NullZ(ug2.Rows(l_intRow).Cells(ContribSRJobCol).Value) <> NullZ(l_rs.Tables("MySet").Rows(0)(l_intAssociateID)) Then
                    ug2.Rows(l_intRow).Cells(ContribSRJobCol).Value = l_rs.Tables("MySet").Rows(0)(l_intAssociateID).ToString()
                End If
            Else
1300:
                l_strJob = nullB(ug2.Rows(l_intRow).Cells(ContribSRJobCol).Value)
                If Trim(l_strJob) <> "" Then
                    l_dvContrib.Table = l_rs.Tables("MySet")
                    ' The filter puts the job value in without quotes, so it is matched as a
                    ' number against AssociateID.
                    l_dvContrib.RowFilter = "[AssociateID] = " & l_strJob

1400:
                    ' A job that is not among this customer's associates is cleared.
                    If l_dvContrib.Count = 0 Then
                        ug2.Rows(l_intRow).Cells(ContribSRJobCol).Value = ""
                    End If
                End If
            End If
        End If

        Exit Sub
L1:
        ' Erl reports the last numbered label passed (100 to 1300), which shows the step that
        ' failed. Resume Next then continues with the remaining steps.
        Call MsgBox("Please report error in Fill Job List: " & Err.Erl & Err.Description)
        Resume Next
    End Sub

    Private Sub ug2_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ug2.AfterCellActivate, ugInv.AfterCellActivate
        '****************************
        '* Save the Value of the Cell prior to change stoure it in variable m_PrevVallue
        '****************************
        Dim l_ug As UltraGrid
        Dim l_lRow As Int32
        Dim l_lAmtCol As Int32

        l_ug = sender
        ' Save the contents of the cell just entered.  That way if the user changes the amt
        ' we now how much to subtract from Amount SO Far as well as adding the newly entered value
        l_lAmtCol = IIf(InStr(l_ug.Name.ToLower, "inv") > 0, InvAmtCol, ContribAmtCol)
        If l_ug.ActiveCell.Column.Index = l_lAmtCol Then
            ' Keeps the amount as it was on entering the cell. AmountColumnChanged subtracts it
            ' from the amount so far before adding the new value.
            m_PrevCellAmt = MyUnformat(l_ug.ActiveCell.Text)
        End If
    End Sub
    Private Sub ug2_BeforeCellDeactivate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ug2.BeforeCellDeactivate
        '****************************
        '* When there is bad data entered into a cell they get a msgbox.  We want to return that 
        '* focus to that cell.  Therefore, the sub that the user could not go elsewhere and to 
        '* give the message right away a timer is used without an interval to kick off that rtn 
        '****************************
        If m_blnBadCellDataEntered Then
            m_blnBadCellDataEntered = False
            ' Cancelling keeps focus in the cell. The timer lets the rest of the refocus work run
            ' after this event has finished.
            e.Cancel = True
            m_strTmrWhat = "UG2Cell"
            tmrRemit.Enabled = True
        End If
    End Sub

    Private Sub ug2_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles ug2.BeforeCellUpdate
    End Sub
    Private Sub ug2_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ug2.InitializeLayout
        '****************************
        '* Edit Problem Grid Initialize layout.  Creating bands and columns
        '****************************
        On Error GoTo L0
        FillContribTypeList(e)
        FillContribSubTypeList(-99)
        FillClassList(e)
        FillProductList(e)
        FillContribSplitID(e)
        ' -99 builds the shared Job list and sets it on the whole column. Per-row lists replace it
        ' later, once a customer is entered.
        FillContribJobList(-99)
        e.Layout.Bands(0).Columns(ContribSplitIDCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always     'Always
        e.Layout.Bands(0).Columns(ContribTypeCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always        'Always
        e.Layout.Bands(0).Columns(ContribSubTypeCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always     'Always
        e.Layout.Bands(0).Columns(ContribSRJobCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always       'Always
        e.Layout.Bands(0).Columns(ContribClearCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always       'Always
        e.Layout.Bands(0).Columns(ContribSplitIDCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        e.Layout.Bands(0).Columns(ContribTypeCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        e.Layout.Bands(0).Columns(ContribSubTypeCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        e.Layout.Bands(0).Columns(ContribSRJobCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        e.Layout.Bands(0).Columns(ContribClassCol).Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate
        Exit Sub
L0:
        Call MsgBox("Error in init 2 grid: " & Err.Description)
        Resume Next
    End Sub

    Private Sub ug2_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles ug2.InitializeRow
        '****************************
        '* All of the individual cells need to be connected to EditCellComps (Editors)
        '* in order to assign EditorButtons to the cell.                                                                                              
        '****************************
        e.Row.Cells(ContribPartyAckCol).EditorComponent = uteContrSrch
        e.Row.Cells(ContribSRCustCol).EditorComponent = uteContrSrch
        e.Row.Cells(ContribViewSplitsCol).EditorComponent = uteContrViewSplits
        e.Row.Cells(ContribClearCol).EditorComponent = uteContribClear

    End Sub
    Private Sub ug2_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ug2.CellChange, ugInv.CellChange
        '****************************
        '* When a cell changes, it determine what change and work appropriately.
        '* It also handles any required edit checks
        '****************************
        Dim l_ugA As UltraGrid
        Dim l_intReturn As Integer
        Dim l_intJobsListed As Integer

        l_intReturn = -10

        l_ugA = sender
        ' Editing in the last row adds another blank row, so there is always an empty row for data
        ' entry.
        If l_ugA.ActiveCell.Row.Index = l_ugA.Rows.Count - 1 Then
            If InStr(l_ugA.Name.ToLower, "inv") > 0 Then
                AddRowForDataEntry(True, l_ugA, m_dataTableInv)
            Else
                AddRowForDataEntry(True, l_ugA, m_dataTableContrib)
            End If
        End If
    End Sub

    Private Sub ug2_AfterCloseUp(ByVal sender As Object, ByVal e As DropDownEventArgs) Handles udropType.AfterCloseUp, udropSubType.AfterCloseUp, udropSplitID.AfterCloseUp, udropJob.AfterCloseUp
        ' Make sure that as we drop the drop-down the cell change event fires
        ' It is possible that the item selected from the dropdown is selected again (more_data)
        ' which would cause the cell changed event not to fire.
        ug2.PerformAction(UltraGridAction.ExitEditMode)
    End Sub
    Private Sub ugInv_AfterCloseUp(ByVal sender As Object, ByVal e As DropDownEventArgs) Handles udropInv.AfterCloseUp, udropInvDonor.AfterCloseUp, udropInvJob.AfterCloseUp
        ugInv.PerformAction(UltraGridAction.ExitEditMode)
    End Sub


    Private Sub ug2_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugInv.AfterCellUpdate, ug2.AfterCellUpdate
        '****************************
        '* After the cell is updated, it then does all of the additional stuff.
        '* Since the cell has been updated, there is no lngput validation that needs
        '* to be done at this point.  The ug_BeforeLeaveCell would be used to do edit 
        '* checks and things like that.  Therefore, we can count on the lngput being valid at this
        '* point.
        '****************************
        On Error GoTo ErrorHandler
        ' Setting cell values inside this handler raises AfterCellUpdate again. m_intNoEvents is
        ' raised at the start and lowered at the end, so those nested updates return here without
        ' doing anything.
        If m_intNoEvents > 0 Then Exit Sub
        Dim l_ugA As UltraGrid
        Dim l_iCol As Integer
        Dim l_iRow As Integer
        Dim l_strLastCol As String = "Very Start"

        l_ugA = sender
        l_iCol = e.Cell.Column.Index
        l_iRow = e.Cell.Row.Index
        ' The helpers called below and AmountColumnChanged read ActiveCell and ActiveRow, so the
        ' updated cell is made active first.
        l_ugA.ActiveCell = l_ugA.Rows(l_iRow).Cells(l_iCol)
        IncDecNoEvents(1, "ACU S")    'Increment m_intNoEvents
        Dim l_strValue As String
        If InStr(l_ugA.Name.ToLower, "inv") > 0 Then
            Select Case l_iCol
                Case InvIDcol : InvNumberEntered()
                Case InvIRCustCol : InvCustomerEntered(False)
                Case InvIRJobCol : InvJobEntered()
                Case InvPartyAckCol : InvPartyAcknowledgedEntered()
                Case InvDonorCol : InvDonorEntered()
                Case Else
            End Select
        Else
            IncDecNoEvents(0, "ACU M0010 " & l_iCol & "CSIDC=" & ContribSplitIDCol & " ] ")
            If l_iCol = ContribSplitIDCol Then
                SRSplitIDEntered()
            ElseIf l_iCol = ContribTypeCol Then
                FillContribSubTypeList(ug2.ActiveRow.Index)
                SetUg2ReadOnly()
            ElseIf l_iCol = ContribSubTypeCol Then
                ' A subtype chosen with no type set is handled first, and then SplitIDSelected is
                ' told so through its last argument.
                If nullB(ug2.Rows(l_iRow).Cells(ContribTypeCol).Value) = "" Then
                    SplitSubTypeSelectedWithNoType()
                    SplitIDSelected(CStr(ug2.Rows(l_iRow).Cells(ContribTypeCol).Value), CStr(ug2.ActiveCell.Value), True)
                Else
                    SplitIDSelected(CStr(ug2.Rows(l_iRow).Cells(ContribTypeCol).Value), CStr(ug2.ActiveCell.Value), False)
                End If
            ElseIf l_iCol = ContribPartyAckCol Then
                l_strValue = CStr(ug2.Rows(l_iRow).Cells(l_iCol).Value)
                If Not ContribPartyAcknowledgedEntered() Then
                    MsgBox("The Pary Acknowledged that you entered was invalid (" & l_strValue & ").  Please try again")
                    ug2.Rows(l_iRow).Cells(l_iCol).Value = ""
                    ' Setting this flag makes ug2_BeforeCellDeactivate cancel leaving the cell, so
                    ' focus stays on the rejected entry.
                    m_blnBadCellDataEntered = True
                End If
            ElseIf l_iCol = ContribSRCustCol Then
                l_strValue = CStr(ug2.Rows(l_iRow).Cells(l_iCol).Value)
                If Not SRCustomerEntered() Then
                    MsgBox("The Customer that you entered was invalid (" & l_strValue & ").  Please try again")
                    ug2.Rows(l_iRow).Cells(l_iCol).Value = ""
                    m_blnBadCellDataEntered = True
                End If
            ElseIf l_iCol = ContribSRJobCol Then
                l_strValue = CStr(ug2.Rows(l_iRow).Cells(l_iCol).Value)
                If Not SRJobEntered() Then
                    MsgBox("Need code for bad job")
                End If
            ElseIf l_iCol = ContribAmtCol Then
                l_strValue = CStr(ug2.Rows(l_iRow).Cells(l_iCol).Value)
                ' Only negative amounts are rejected here. Zero and blank pass this check.
                If MyVal(l_strValue) < 0 Then
                    MsgBox("Amount must be greater than 0.  Please try again")
                    ug2.Rows(l_iRow).Cells(l_iCol).Value = ""
                    m_blnBadCellDataEntered = True
                ElseIf Not Program.Sys.NegativeContribsAllowed() Then
                    If Not AllowContribAmountChange(l_iRow) Then
                        m_blnBadCellDataEntered = True
                    End If
                End If
            ElseIf l_iCol = ContribViewSplitsCol Then
                'this case is so that a cell update triggers an intra-grid cell change
            ElseIf l_iCol = ContribClearCol Then
                'this case is so that a cell update triggers an intra-grid cell change
            Else
                '  Not handling this column yet.
            End If
        End If
        ' This runs for every column, but it only acts when the active cell is the amount column.
        AmountColumnChanged(l_ugA)

        IncDecNoEvents(-1, "ACU E")    'Increment Decrement NoEvents  
        Exit Sub

ErrorHandler:

        If Err.Number = 12 Then
            Call MsgBox("There is not an amount in this contribution" & vbCrLf & vbCrLf & _
                       "Please enter an amount greater than $0" & vbCrLf & vbCrLf & _
                       "Debug=" & m_intNoEvents, vbExclamation, _
                       "LorraTia")
        Else
            Call MsgBox("error in ACU1: " & Err.Description)
            If fnDMATesting() Then System.Diagnostics.Debugger.Break()
        End If
        ' Resume Next carries on with the statement after the failing one, so the decrement of
        ' m_intNoEvents at the end is still reached.
        Resume Next

    End Sub

    Public Sub AmountColumnChanged(ByVal l_ugA As UltraGrid)
        '****************************
        '* If the amount has changed we need to uptd the amount so far
        '* This appies to BOTH the contrib grid and the invoice grid
        '****************************
        Dim l_intAmtCol As Int16
        Dim l_dblrcdAmount As Double
        Dim l_strValue As String
        l_intAmtCol = IIf(InStr(l_ugA.Name.ToLower, "inv") > 0, InvAmtCol, ContribAmtCol)
        ' Only the amount column affects the totals. Any other column leaves them unchanged.
        If l_ugA.ActiveCell.Column.Index = l_intAmtCol Then
            l_dblrcdAmount = MyUnformat(l_ugA.ActiveCell.Text)
            If l_dblrcdAmount <> m_PrevCellAmt Then
                ' The amount so far is adjusted by the difference between the old and new cell
                ' value rather than summed again. For example, 100.00 - 20 + 35 gives 115.00. It
                ' is formatted without thousands separators because the next line reads it back
                ' with Val, which stops at a comma.
                txtAmtSoFar.Text = Format(MyUnformat(txtAmtSoFar.Text) - m_PrevCellAmt + l_dblrcdAmount, "#0.00")
                ' Remaining is the total minus the amount so far. For example, 500.00 - 115.00
                ' gives 385.00.
                txtRemaining.Text = Format(MyUnformat(txtTotAmt.Text) - Val(txtAmtSoFar.Text), "#,##0.00")
                ' The new amount becomes the baseline, so a second call for the same cell adds
                ' nothing twice.
                m_PrevCellAmt = l_dblrcdAmount
                ' Setting Value raises AfterCellUpdate again, but m_intNoEvents is above zero at
                ' this point, so the nested call returns at once.
                l_ugA.ActiveCell.Value = Format(MyUnformat(l_ugA.ActiveCell.Text), "#,###.00")
            End If
        End If
    End Sub

    Private Sub uteContrSrch_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles uteContrSrch.EditorButtonClick
        Dim l_ug As UltraGrid
        l_ug = ug2
        Dim l_lContactID As Int32
        l_lContactID = SelectFromContacts()
        ' A result of zero or less means nothing was chosen, and the cell is left unchanged.
        If l_lContactID > 0 Then
            l_ug.ActiveCell.Value = l_lContactID
        End If
    End Sub

    Private Sub uteinvSrch_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles uteInvSrch.EditorButtonClick
        Dim l_ug As UltraGrid
        l_ug = ugInv
        Dim l_lContactID As Int32
        l_lContactID = SelectFromContacts()
        If l_lContactID > 0 Then
            l_ug.ActiveCell.Value = l_lContactID
        End If
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        '****************************
        '* If there is someghing in EITHER contrib(ug2) or the invoice grid(ugInv)
        '* or the Donor screen ID warn the user they are about to lose their entry.
        '* if they want to continue they press Yes
        '****************************
        If ug2.Rows(0).Cells(0).Text <> "" Or ugInv.Rows(0).Cells(0).Text <> "" Or txtIDDonor.Text <> "" Then
            ' DefaultButton2 makes No the default, so pressing Enter does not discard entries.
            If MsgBox("Exiting will lose your current entries.  Are you sure you want to exit?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    Private Sub cmdContactFind_Click(sender As Object, e As EventArgs) Handles cmdContactFindDonor.Click, cmdContactFindReceipt.Click
        '****************************
        '* Clicking on the search glass for Contact on the left of the screen
        '* It will populate either the Donnor or the Receipt ID.  The Donor Id
        '* is the customerID for the Cash Reciept and the Receipt ID is used for
        '* the revenue account from within the Invoice area of the screen
        '****************************
        Dim l_btnCommand As Button
        Dim l_lContactID As Int32
        l_btnCommand = sender
        l_lContactID = SelectFromContacts()
        If l_lContactID <> 0 Then
            If InStr(l_btnCommand.Name.ToLower, "donor") <> 0 Then
                txtIDDonor.Text = CStr(l_lContactID)
                ' The Leave handler is called directly so the name and address refresh without
                ' moving focus.
                txtID_Leave(txtIDDonor, Nothing)
            Else
                txtIDReceipt.Text = CStr(l_lContactID)
                txtID_Leave(txtIDReceipt, Nothing)
            End If
        End If
    End Sub
    Private Sub txtID_Leave(sender As Object, e As EventArgs) Handles txtIDDonor.Leave, txtIDReceipt.Leave
        '****************************        
        '* The Leave Event is common for both the Donor and the Receipt text box
        '* The Donor Id is the customerID for the Cash Reciept and the Receipt ID 
        '* is used for the revenue account from within the Invoice area of the screen 
        '****************************        

        Dim l_tbxThis As TextBox
        Dim l_strSQL As String
        Dim l_rsAC As Arrayset = Nothing
        Dim l_strCustAddress As String = ""

        l_tbxThis = sender
        ' The last text looked up is kept in Tag, so leaving again with the same text does no
        ' query. Clearing Tag forces a fresh lookup.
        If l_tbxThis.Text = l_tbxThis.Tag Then Exit Sub
        Dim l_strPrevText As String = CStr(l_tbxThis.Tag)
        l_tbxThis.Tag = l_tbxThis.Text
        ' The invoice donor list is refreshed whenever the donor text changes, even when the text
        ' is not numeric.
        If InStr(l_tbxThis.Name.ToLower, "donor") > 0 Then FillInvDonorList()
        ' Text that is not numeric is left as typed, with no lookup and no message.
        If IsNumeric(l_tbxThis.Text) Then
            If CDbl(l_tbxThis.Text) > 0 Then
                l_strSQL = "Select DisplayName, CompanyName, AddressLine1, AddressLine2, AddressLine3, City, State, ZipCode, Country "
                ' The ID is put into the SQL text directly. It has already passed IsNumeric and is
                ' greater than zero.
                l_strSQL = l_strSQL & "From Results_Contacts WHERE ContactID = " & CLng(l_tbxThis.Text)
                If Program.CommonDB.OpenArraySet(l_strSQL, l_rsAC) Then
                    If Not l_rsAC.EOF Then
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "CompanyName", vbCrLf)
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "AddressLine1", vbCrLf)
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "AddressLine2", vbCrLf)
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "AddressLine3", vbCrLf)
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "City", ", ")
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "State", " ")
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "ZipCode", " ")
                        l_strCustAddress = l_strCustAddress & fnAddCrLf(l_rsAC, "Country", vbCrLf)
                        ' Only a line ending from Country is removed. For example, "Acme", "1
                        ' Main", "Town", "ST", "12345", "USA" gives "Acme" and "1 Main" on their
                        ' own lines, then "Town, ST 12345 USA".
                        If Strings.Right(l_strCustAddress, 2) = vbCrLf Then l_strCustAddress = Strings.Left(l_strCustAddress, Len(l_strCustAddress) - 2)
                        If InStr(l_tbxThis.Name.ToLower, "donor") > 0 Then
                            txtDisplayNameDonor.Text = nullB(l_rsAC.Fields("DisplayName").value)
                            txtAddressDonor.Text = l_strCustAddress
                        Else
                            txtDisplayNameReceipt.Text = nullB(l_rsAC.Fields("DisplayName").value)
                            txtAddressReceipt.Text = l_strCustAddress
                        End If
                    Else
                        MsgBox("Contact ID " & l_tbxThis.Text & " not found")
                        l_tbxThis.Text = l_strPrevText
                        l_tbxThis.Tag = l_strPrevText
                    End If
                End If
            Else
                MsgBox("Please enter a valid ContactID")
                l_tbxThis.Text = l_strPrevText
                l_tbxThis.Tag = l_strPrevText
            End If
        End If

    End Sub
    Public Function fnAddCrLf(ByVal l_arsCont As Arrayset, ByVal v_strField As String, Optional ByVal v_strAdd As String = vbCrLf) As String
        Dim l_strAdd As String

        l_strAdd = nullB(l_arsCont.Fields(v_strField).value)
        ' An empty field adds nothing, not even its separator, so blank address lines are skipped.
        fnAddCrLf = IIf(l_strAdd = "", "", l_strAdd & v_strAdd)
    End Function

    Private Sub cmdContactOpen_Click(sender As Object, e As EventArgs) Handles cmdContactOpenReceipt.Click, cmdContactOpenDonor.Click
        Dim l_btnCommand As Button
        Dim l_tbxThis As TextBox
        Dim l_lID As Int32
        Dim l_clsSW As New clsSW
        Dim l_lParent As Int32 = 0
        l_btnCommand = sender
        l_tbxThis = IIf(InStr(l_btnCommand.Name.ToLower, "donor") > 0, txtIDDonor, txtIDReceipt)
        l_lID = Val(l_tbxThis.Text)
        If l_lID > 0 Then
            AddSWField(l_clsSW, l_lID, "ContactID")
            Call AddEditLinkedRecord(l_lParent, l_clsSW, GetContactScreenToUse, "CMD_EDIT_CONTACT", "Results_Contacts")
            ' Tag is cleared so txtID_Leave queries again and shows any edits made to the contact.
            l_tbxThis.Tag = ""
            txtID_Leave(l_tbxThis, Nothing)
        Else
            Call MsgBox("No Contact ID to open or invalid Contact ID")
        End If
    End Sub

    Private Sub cmdContactAdd_Click(sender As Object, e As EventArgs) Handles cmdContactAddReceipt.Click, cmdContactAddDonor.Click
        Dim l_btnCommand As Button
        Dim l_tbxThis As TextBox
        Dim l_strAddCust As String
        Dim l_lID As Int32 = 0
        Dim l_clsSW As New clsSW
        Dim l_lParent As Int32 = 0

        l_btnCommand = sender
        l_tbxThis = IIf(InStr(l_btnCommand.Name.ToLower, "donor") <> 0, txtIDDonor, txtIDReceipt)
        l_strAddCust = l_tbxThis.Text
        ' Starts with ContactID 0 for a new contact. The ID is read back from l_clsSW after the
        ' call returns.
        AddSWField(l_clsSW, l_lID, "ContactID")
        Call AddEditLinkedRecord(l_lParent, l_clsSW, GetContactScreenToUse, "CMD_ADD_CONTACT", "Results_Contacts")
        l_lID = NullZ(l_clsSW.Fields("ContactID").value)
        ' A result of zero means no contact was added, and the text box is left as it was.
        If l_lID > 0 Then
            l_tbxThis.Text = CStr(l_lID)
            txtID_Leave(l_tbxThis, Nothing)
        End If
    End Sub

End Class
