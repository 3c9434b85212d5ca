' Fills the drop-down lists that two grids on the remittance form use: ug2 for contribution splits
' (split ID, type and subtype) and ugInv for invoices (invoice number, donor invoice and job).
' Each routine builds a SQL query and loads it through Program.CommonDB.OpenDataSet into a DataSet
' table named "MySet". It then binds that table to an UltraDropDown, styles it, and attaches it as
' the ValueList of either a whole grid column or a single cell. Per-row lists are created on
' demand and kept by row index in arlDropInvNos, arlDropInvJobs and arlDropSTs, and the row value
' -99 selects the shared column-level list instead. Errors show a message box and then resume at
' the next statement, so later steps still run after a failed one.
Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    'Donation Control

#Region "Routines Affecting Grids"
    ''' <summary>
    ''' Lists each split ID whose subtype and type are both active. TypeDeactivated is tested in the
    ''' WHERE, so a split with no matching DORLEDEX_Types row has NULL there, the test is not true, and
    ''' the split is dropped despite the left join.
    ''' </summary>
    Public Sub FillContribSplitID(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Dim l_Set As New DataSet  'Dataset For Sets
        Dim l_strSQL As String
        On Error GoTo PROC_ERR

        l_strSQL = "Select Distinct DORLEDEX_SubTypesSplits.SplitID, DORLEDEX_SubTypesSplits.SplitType, SubType from DORLEDEX_SubTypesSplits "
        l_strSQL = l_strSQL & " Left Join DORLEDEX_Types on DORLEDEX_Types.SplitType = DORLEDEX_SubTypesSplits.SplitType "
        l_strSQL = l_strSQL & " WHERE SubTypeDeactivated<>'Y' And TypeDeactivated<>'Y'"
        l_strSQL = l_strSQL & " Order By SplitID"

        Program.CommonDB.OpenDataSet(l_strSQL, l_Set, "MySet")

        udropSplitID.SetDataBinding(l_Set, "MySet")
        udropSplitID.ValueMember = "SplitID"
        udropSplitID.DisplayMember = "SplitID"

        ' Columns(1) is SplitType, the second selected column. It is first auto-sized to its
        ' contents and then widened to three times that width, so the two assignments must stay in
        ' this order.
        udropSplitID.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRows
        udropSplitID.DisplayLayout.Bands(0).Columns(1).Width = udropSplitID.DisplayLayout.Bands(0).Columns(1).Width * 3
        udropSplitID.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(239, 239, 239)
        udropSplitID.DisplayLayout.Bands(0).ColHeadersVisible = True

        ' The list is attached to the whole column of the grid being laid out, so every row shares
        ' the same split IDs.
        e.Layout.Bands(0).Columns(ContribSplitIDCol).ValueList = udropSplitID
        e.Layout.Bands(0).Columns(ContribSplitIDCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always

        Exit Sub
' Resume Next continues at the statement after the one that failed, so a failed query still lets
' the binding and layout lines run against an empty or partial set.
PROC_ERR:
        MsgBox("Error in set class list: " & Err.Description)
        Resume Next

    End Sub
    Public Sub FillInvNoList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs, ByVal v_intRow As Integer)

        Dim l_Set As New DataSet  'Dataset For Sets
        Dim l_strSQL As String
        Dim l_udrop As Infragistics.Win.UltraWinGrid.UltraDropDown
        Dim l_intCust As Integer = 0
        Dim l_intJob As Integer = 0

        ' Grows the per-row list until index v_intRow exists. For example, with Count 1 and row 3,
        ' it adds drop-downs 1, 2 and 3, named udropInv_01 to udropInv_03. With -99 nothing is
        ' created.
        While v_intRow + 1 > arlDropInvNos.Count And Not v_intRow = -99
            Dim udropDyn As Infragistics.Win.UltraWinGrid.UltraDropDown = New Infragistics.Win.UltraWinGrid.UltraDropDown
            ' The name suffix is the list index, padded to its last two digits.
            udropDyn.Name = "udropInv_" & Microsoft.VisualBasic.Right("0" & arlDropInvNos.Count, 2)
            udropDyn.Tag = arlDropInvNos.Count  'So I can tell in the event later
            AddHandler udropDyn.AfterCloseUp, AddressOf ugInv_AfterCloseUp
            arlDropInvNos.Add(udropDyn)
            Me.Controls.Add(udropDyn)
        End While
        ' -99 means the shared column-level drop-down with no customer or job filter. Any other
        ' value is a real ugInv row index, whose own drop-down is reused on later calls.
        If v_intRow = -99 Then
            l_udrop = udropInv
        Else
            l_udrop = arlDropInvNos.Item(v_intRow)  'get actual drop down control
            ' NullZ and Val turn an empty cell into 0, and 0 leaves that filter out of the query
            ' below.
            l_intCust = Val(NullZ(ugInv.Rows(v_intRow).Cells(InvIRCustCol).Value))
            l_intJob = Val(NullZ(ugInv.Rows(v_intRow).Cells(InvIRJobCol).Value))
        End If

        ' The handler is set only here, so errors in the loop or in the cell reads above are not
        ' handled by PROC_ERR.
        On Error GoTo PROC_ERR


        l_strSQL = "SELECT Results_Orders.InvoiceID as [Inv ID], Results_Orders.ContactID AS [Cust ID], "
        l_strSQL = l_strSQL & "Results_Contacts.DisplayName AS [Customer], Results_Orders.ShipToAssociateID AS [Job ID], "
        l_strSQL = l_strSQL & "Results_ContactAssociates.DisplayName AS [Job], Results_Orders.InvoiceDate AS [Inv Date], "
        l_strSQL = l_strSQL & "Results_Orders.BalanceDueAmount AS [Bal Due] "
        l_strSQL = l_strSQL & " FROM (Results_Orders LEFT JOIN Results_Contacts ON Results_Orders.ContactID = Results_Contacts.CONTACTID)"
        l_strSQL = l_strSQL & " LEFT JOIN Results_ContactAssociates ON Results_Orders.ShipToAssociateID = Results_ContactAssociates.AssociateID"
        ' Only invoices with an outstanding balance are listed, oldest invoice date first.
        l_strSQL = l_strSQL & " WHERE BalanceDueAmount > 0 "
        ' The filters are appended only when positive. For example, customer 15 and job 0 add "
        ' And Results_Orders.ContactID = 15" and no job condition.
        l_strSQL = l_strSQL & IIf(l_intCust > 0, " And Results_Orders.ContactID = " & l_intCust, "")
        l_strSQL = l_strSQL & IIf(l_intJob > 0, " And Results_Orders.ShipToAssociateID = " & l_intJob, "")
        l_strSQL = l_strSQL & " Order By InvoiceDate"

        Program.CommonDB.OpenDataSet(l_strSQL, l_Set, "MySet")

        l_udrop.SetDataBinding(l_Set, "MySet")
        l_udrop.ValueMember = "Inv ID"
        l_udrop.DisplayMember = "Inv ID"
        ' Column 1 is Cust ID. Once it is auto-sized, its width sets the Customer (2) and Job (4)
        ' name columns at 2.5 times that width.
        l_udrop.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRows
        l_udrop.DisplayLayout.Bands(0).Columns(2).Width = l_udrop.DisplayLayout.Bands(0).Columns(1).Width * 2.5
        l_udrop.DisplayLayout.Bands(0).Columns(4).Width = l_udrop.DisplayLayout.Bands(0).Columns(1).Width * 2.5
        l_udrop.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(239, 239, 239)
        l_udrop.DisplayLayout.Bands(0).ColHeadersVisible = True


        ' The column-level list serves rows that have no list of their own. A per-row call sets
        ' the ValueList on that cell only, so each row offers only invoices for its own customer
        ' and job.
        If v_intRow = -99 Then
            e.Layout.Bands(0).Columns(InvIDcol).ValueList = l_udrop
            e.Layout.Bands(0).Columns(InvIDcol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        Else
            ugInv.Rows(v_intRow).Cells(InvIDcol).ValueList = l_udrop
        End If
        Exit Sub
PROC_ERR:
        ' The failing query text is put on the clipboard before the message box is shown.
        Clipboard.SetText(l_strSQL)
        MsgBox("Error in set Fill Invoice Number list: " & Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Lists open invoices for the contact ID typed in txtIDDonor. It binds through
    ''' ugInv.DisplayLayout rather than event arguments, so it can be called after the grid's layout
    ''' has been set up.
    ''' </summary>
    Public Sub FillInvDonorList()

        Dim l_Set As New DataSet  'Dataset For Sets
        Dim l_strSQL As String
        Dim l_udrop As Infragistics.Win.UltraWinGrid.UltraDropDown
        Dim l_lngCol As Integer
        l_udrop = udropInvDonor
        l_lngCol = InvDonorCol
        On Error GoTo PROC_ERR

        l_strSQL = "SELECT Results_Orders.InvoiceID as [Inv ID], Results_Orders.ContactID AS [Cust ID], "
        l_strSQL = l_strSQL & "Results_Contacts.DisplayName AS [Customer], Results_Orders.ShipToAssociateID AS [Job ID], "
        l_strSQL = l_strSQL & "Results_ContactAssociates.DisplayName AS [Job], Results_Orders.InvoiceDate AS [Inv Date], "
        l_strSQL = l_strSQL & "Results_Orders.BalanceDueAmount AS [Bal Due] "
        l_strSQL = l_strSQL & " FROM (Results_Orders LEFT JOIN Results_Contacts ON Results_Orders.ContactID = Results_Contacts.CONTACTID)"
        l_strSQL = l_strSQL & " LEFT JOIN Results_ContactAssociates ON Results_Orders.ShipToAssociateID = Results_ContactAssociates.AssociateID"
        ' Val gives 0 for empty or non-numeric text, and the query then filters on ContactID = 0.
        l_strSQL = l_strSQL & " WHERE BalanceDueAmount > 0  And Results_Orders.ContactID = " & Val(txtIDDonor.Text)
        l_strSQL = l_strSQL & " Order By InvoiceDate"

        Program.CommonDB.OpenDataSet(l_strSQL, l_Set, "MySet")


        l_udrop.SetDataBinding(l_Set, "MySet")
        l_udrop.ValueMember = "Inv ID"
        l_udrop.DisplayMember = "Inv ID"
        l_udrop.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRows
        l_udrop.DisplayLayout.Bands(0).Columns(2).Width = l_udrop.DisplayLayout.Bands(0).Columns(1).Width * 2.5
        l_udrop.DisplayLayout.Bands(0).Columns(4).Width = l_udrop.DisplayLayout.Bands(0).Columns(1).Width * 2.5
        l_udrop.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(239, 239, 239)
        l_udrop.DisplayLayout.Bands(0).ColHeadersVisible = True


        ' The list replaces any earlier ValueList on the InvDonorCol column for every ugInv row.
        ugInv.DisplayLayout.Bands(0).Columns(l_lngCol).ValueList = l_udrop
        ugInv.DisplayLayout.Bands(0).Columns(l_lngCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always

        Exit Sub
PROC_ERR:
        Clipboard.SetText(l_strSQL)
        MsgBox("Error in set Fill Invoice Number list: " & Err.Description)
        Resume Next

    End Sub
    Public Sub FillInvJobList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs, ByVal v_intRow As Integer)
        Dim l_Set As New DataSet  'Dataset For Sets
        Dim l_strSQL As String
        Dim l_udrop As Infragistics.Win.UltraWinGrid.UltraDropDown
        Dim l_intCust As Integer = 0
        Dim l_lngCol As Integer
        l_lngCol = InvIRJobCol
        ' This follows the same on-demand growth as the invoice lists, but it keeps the job
        ' drop-downs in their own list, arlDropInvJobs. Both kinds of list share the
        ' ugInv_AfterCloseUp handler.
        While v_intRow + 1 > arlDropInvJobs.Count And Not v_intRow = -99
            Dim udropDyn As Infragistics.Win.UltraWinGrid.UltraDropDown = New Infragistics.Win.UltraWinGrid.UltraDropDown
            udropDyn.Name = "udropInvJob_" & Microsoft.VisualBasic.Right("0" & arlDropInvJobs.Count, 2)
            udropDyn.Tag = arlDropInvJobs.Count  'So I can tell in the event later
            AddHandler udropDyn.AfterCloseUp, AddressOf ugInv_AfterCloseUp
            arlDropInvJobs.Add(udropDyn)
            Me.Controls.Add(udropDyn)
        End While
        If v_intRow = -99 Then
            l_udrop = udropInvJob
        Else
            l_udrop = arlDropInvJobs.Item(v_intRow)  'get actual drop down control
            ' Only the row's customer narrows the job list. A zero or empty customer leaves out
            ' the WHERE clause and lists all jobs.
            l_intCust = Val(NullZ(ugInv.Rows(v_intRow).Cells(InvIRCustCol).Value))
        End If
        On Error GoTo PROC_ERR
        l_strSQL = "SELECT AssociateID as [Job ID], DisplayName as [Job Name], ContactID "
        l_strSQL = l_strSQL & " FROM Results_ContactAssociates "
        l_strSQL = l_strSQL & IIf(l_intCust > 0, " Where ContactID = " & l_intCust, "")
        l_strSQL = l_strSQL & " Order By DisplayName"

        Program.CommonDB.OpenDataSet(l_strSQL, l_Set, "MySet")

        l_udrop.SetDataBinding(l_Set, "MySet")
        ' The cell stores the job ID but shows the job name.
        l_udrop.ValueMember = "Job ID"
        l_udrop.DisplayMember = "Job Name"
        l_udrop.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRows
        ' Column 1 (Job Name) is auto-sized and then set to 2.5 times the width of the Job ID
        ' column, so it does not keep its auto-sized width.
        l_udrop.DisplayLayout.Bands(0).Columns(1).Width = l_udrop.DisplayLayout.Bands(0).Columns(0).Width * 2.5
        l_udrop.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(239, 239, 239)
        l_udrop.DisplayLayout.Bands(0).ColHeadersVisible = True

        If v_intRow = -99 Then
            e.Layout.Bands(0).Columns(l_lngCol).ValueList = l_udrop
            e.Layout.Bands(0).Columns(l_lngCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        Else
            ugInv.Rows(v_intRow).Cells(l_lngCol).ValueList = l_udrop
        End If
        Exit Sub
PROC_ERR:
        Clipboard.SetText(l_strSQL)
        MsgBox("Error in set Fill Invoice Job list: " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Binds the shared list of active types to the ContribTypeCol column. Headers are hidden
    ''' because the list shows only the code and its description.
    ''' </summary>
    Public Sub FillContribTypeList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Dim l_Set As New DataSet  'Dataset For Sets
        Dim l_strSQL As String
        On Error GoTo PROC_ERR

        l_strSQL = "Select SplitType as [Type], TypeDescription as Description from DORLEDEX_Types "
        l_strSQL = l_strSQL & "Where TypeDeactivated <> 'Y' "
        l_strSQL = l_strSQL & "Order By SplitType"

        Program.CommonDB.OpenDataSet(l_strSQL, l_Set, "MySet")

        udropType.SetDataBinding(l_Set, "MySet")
        udropType.ValueMember = "Type"
        udropType.DisplayMember = "Type"

        udropType.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRows
        ' Description is auto-sized and then tripled in width.
        udropType.DisplayLayout.Bands(0).Columns(1).Width = udropType.DisplayLayout.Bands(0).Columns(1).Width * 3
        udropType.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(239, 239, 239)
        udropType.DisplayLayout.Bands(0).ColHeadersVisible = False

        e.Layout.Bands(0).Columns(ContribTypeCol).ValueList = udropType
        e.Layout.Bands(0).Columns(ContribTypeCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always

        Exit Sub
PROC_ERR:
        MsgBox("Error in set class list: " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' The argument -1 (the default) means the active ug2 row, which requires ug2 to have an active
    ''' row. -99 means the shared column-level list, and any other value is a row index.
    ''' </summary>
    Public Sub FillContribSubTypeList(Optional ByVal l_intRow As Integer = -1)
        Dim l_strType As String
        Dim l_Set As DataSet = Nothing 'Dataset For Sets
        Dim l_strSQL As String
        Dim l_udrop As Infragistics.Win.UltraWinGrid.UltraDropDown
        Dim l_dvST As New DataView 'Sort dropsubtype list
        Dim l_strStore As String
        'Set the row - if not passed in, use active row
        If l_intRow = -1 Then l_intRow = ug2.ActiveRow.Index

        ' Grows arlDropSTs so the row has its own drop-down. These drop-downs are wired to
        ' ug2_AfterCloseUp rather than the invoice grid's handler.
        While l_intRow + 1 > arlDropSTs.Count And Not l_intRow = -99
            Dim udropDyn As Infragistics.Win.UltraWinGrid.UltraDropDown = New Infragistics.Win.UltraWinGrid.UltraDropDown
            udropDyn.Name = "udropST_" & Microsoft.VisualBasic.Right("0" & arlDropSTs.Count, 2)
            udropDyn.Tag = arlDropSTs.Count  'So I can tell in the event later
            AddHandler udropDyn.AfterCloseUp, AddressOf ug2_AfterCloseUp
            arlDropSTs.Add(udropDyn)
            Me.Controls.Add(udropDyn)
        End While

        If Not l_intRow = -99 Then
            l_udrop = arlDropSTs.Item(l_intRow)  'get actual drop down control
            ' The row's type limits the subtypes. The shared list (-99) gets an empty type, so it
            ' holds all active subtypes.
            l_strType = NullB(ug2.Rows(l_intRow).Cells(ContribTypeCol).Value)
        Else
            l_udrop = udropSubType
            l_strType = ""
        End If
        On Error GoTo PROC_ERR

        l_strSQL = "Select Distinct SubType, SubTypeDescription, SubTypeDeactivated, SplitID, SplitType  FROM DORLEDEX_SubTypesSplits "
        l_strSQL = l_strSQL & " WHERE SubTypeDeactivated <> 'Y' "
        ' An empty type adds no type condition, so every active subtype is listed.
        If l_strType <> "" Then
            l_strSQL = l_strSQL & " and SplitType = " & SQLString(l_strType)
        Else
        End If
        l_strSQL = l_strSQL & " ORDER By SubType"

        Program.CommonDB.OpenDataSet(l_strSQL, l_Set, "MySet")

        l_udrop.SetDataBinding(l_Set, "MySet")
        l_udrop.ValueMember = "SubType"
        l_udrop.DisplayMember = "SubType"
        l_udrop.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRows
        ' Column 1 is SubTypeDescription. It is auto-sized first and then set to three times the
        ' SubType column's width.
        l_udrop.DisplayLayout.Bands(0).Columns(1).Width = l_udrop.DisplayLayout.Bands(0).Columns(0).Width * 3

        l_udrop.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(239, 239, 239)
        l_udrop.DisplayLayout.Bands(0).ColHeadersVisible = True

        ' A real row gets its own filtered list on that cell only. -99 sets the column default
        ' that other rows fall back to.
        If Not l_intRow = -99 Then
            ug2.Rows(l_intRow).Cells(ContribSubTypeCol).ValueList = l_udrop
        Else
            ug2.DisplayLayout.Bands(0).Columns(ContribSubTypeCol).ValueList = l_udrop
        End If

        If Not l_intRow = -99 Then
            ' When the row's type has exactly one active subtype, it is filled in automatically if
            ' the cell does not already hold it. Item(0) is the SubType column.
            If l_Set.Tables("MySet").Rows.Count = 1 Then
                If NullB(ug2.Rows(l_intRow).Cells(ContribSubTypeCol).Value) <> l_Set.Tables("MySet").Rows(0).Item(0) Then
                    ' IncDecNoEvents is called with 1 before the cell change and with -1 after
                    ' SplitIDSelected, so the two calls must stay paired around these steps.
                    IncDecNoEvents(1, "FCS")
                    ug2.Rows(l_intRow).Cells(ContribSubTypeCol).Value = l_Set.Tables("MySet").Rows(0).Item(0)
                    If NullB(l_Set.Tables("MySet").Rows(0).Item(0)) <> "" Then
                        l_strStore = NullB(l_Set.Tables("MySet").Rows(0).Item(0))
                        l_dvST.Table = l_Set.Tables("MySet")
                        l_dvST.RowFilter = "[SubType] = " & SQLString(l_strStore)
                    Else
                    End If
                    ' Passes the row's type and its newly set subtype on to SplitIDSelected after
                    ' the automatic selection.
                    SplitIDSelected(ug2.Rows(l_intRow).Cells(ContribTypeCol).Value, ug2.Rows(l_intRow).Cells(ContribSubTypeCol).Value, False)
                    IncDecNoEvents(-1, "FCE")
                End If
            Else
                ' With zero or several matches, an existing subtype is kept only if it is in the
                ' new list. For example, if the type changes from A to B and the stored subtype
                ' exists only under A, the filter finds no rows and the cell is cleared. An empty
                ' result clears any non-empty subtype.
                l_strStore = NullB(ug2.Rows(l_intRow).Cells(ContribSubTypeCol).Value)
                If Not l_strStore = "" Then
                    l_dvST.Table = l_Set.Tables("MySet")
                    l_dvST.RowFilter = "[SubType] = " & SQLString(l_strStore)
                    If l_dvST.Count = 0 Then
                        ug2.Rows(l_intRow).Cells(ContribSubTypeCol).Value = ""
                    End If
                Else
                End If
            End If
        Else
        End If
        Exit Sub
' Errors here are reported and skipped. A failed query therefore still reaches the binding and
' row-count steps with l_Set as it was left.
PROC_ERR:
        MsgBox("Error in set class list: " & Err.Description)
        Resume Next

    End Sub
#End Region
End Class
