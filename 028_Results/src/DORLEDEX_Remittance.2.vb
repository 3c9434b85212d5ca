' Runs a remittance entry form with two editable grids, ug2 for contribution lines and ugInv for
' invoice lines, each backed by a DataTable. On load the form builds the columns of both grids and
' keeps the returned column indexes in fields that the row-locking and drop-down helpers use
' later. It then adds one blank entry row to each grid and either displays an existing payment or
' leaves a new one. The drop-down helpers take InitializeLayout event arguments and attach value
' lists to grid columns. On closing, the grids' column widths are written back and the
' configuration is saved.
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class DORLEDEX_Remittance
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents txtRemitID As System.Windows.Forms.TextBox
    Public WithEvents lblEdit As System.Windows.Forms.Label
    Public WithEvents txtContrCnt As System.Windows.Forms.TextBox
    Public WithEvents txtInvCnt As System.Windows.Forms.TextBox
    Public WithEvents txtStatus As System.Windows.Forms.TextBox
    Public WithEvents cmdAudit As System.Windows.Forms.Button

    ''' <summary>
    ''' Writes the widths of both grids under their own keys, ug2 first and ugInv second, then saves
    ''' the configuration once at the end.
    ''' </summary>
    Private Sub DORLEDEX_Remittance_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim strGridWdiths As String
        strGridWdiths = QBIGlobals.WriteLastGridWidthsNet(ug2, "GridWidths_RemitContrib", Me, True, "", "")
        Program.Sys.Configuration.DORLEDEXRemittanceGridWidths = strGridWdiths
        strGridWdiths = QBIGlobals.WriteLastGridWidthsNet(ugInv, "GridWidths_RemitInvoice", Nothing, True, "", "")
        Program.Sys.Configuration.DORLEDEXRemittanceGridWidths = strGridWdiths
        Program.Sys.SaveConfiguration(False)
    End Sub

    Private Sub DORLEDEX_Remittance_Load(sender As Object, _
                                        e As System.EventArgs) Handles MyBase.Load

        ' The busy cursor stays on until NormalCursor at the end of Load.
        Call QBIDAO.HourGlassCursor(Me)
        'GET DATE WHEN QUICKBOOKS WAS CLOSED, INITIALIZED IN DORLEDEX MAIN
        m_dteQBClosedOn = QBIIni.GetIniParam("[QBI]", "QB_ClosedOn", "01/01/1980")

        txtStatus.Visible = QBIGlobals.fnDMATesting()

        IncDecNoEvents(0, "*START*")

        ' Must be set before SetupGridContrib, which hides the Split ID column when this flag is
        ' False. It must also come before the entry rows are added, because MakeContribRowReadOnly
        ' checks it.
        m_blnUseSplitID = True
        txtAmtSoFar.Visible = False
        Call ShowHideEdit(0)

        With uteContrSrch
            .ButtonsRight(0).Appearance.BackColor = Color.WhiteSmoke
            .ButtonsRight(0).Appearance.FontData.SizeInPoints = 10
            .ButtonsRight(0).Appearance.ForeColor = Color.Black
            .Visible = False
        End With

        spltA.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, AnchorStyles)

        'CONTRIBUTION GRID
        Call SetupGridContrib("", False)
        'INVOICE GRID
        Call SetupGridInvoice("", False)

        ' Attached only after SetupGridContrib has created the contribution table's columns. From
        ' here on, value changes in those columns go through Column_Changing.
        AddHandler m_dataTableContrib.ColumnChanging, AddressOf Column_Changing

        Call FillPayTypes(cboPayMethod)
        cboPayMethod.Text = "Check"

        ' Each grid starts with one blank row. AddRowForDataEntry locks ug2's row from the
        ' Sub-Type column onward, but it leaves ugInv's row editable.
        Call AddRowForDataEntry(True, ug2, m_dataTableContrib)
        Call AddRowForDataEntry(True, ugInv, m_dataTableInv)

        ' Needs the blank invoice row added just above. It records the value that cell index 5
        ' holds in a freshly added, untouched row.
        m_objEmptyCellValue = ugInv.Rows(0).Cells(5).Value
        Call InitializeAllEntries(Now())

        ' If either display ID is above zero, the existing payment is loaded. If both are zero or
        ' negative, the form stays a new, blank payment.
        If (m_intDisplayPaymentDetailID > 0) Or (m_intDisplayPaymentID > 0) Then
            Call DisplayExistingPayment()
        Else
            'New payment
        End If

        txtContrCnt.Visible = QBIGlobals.fnDMATesting()
        txtInvCnt.Visible = QBIGlobals.fnDMATesting()

        cmdEdit.Visible = True
        Call QBIDAO.NormalCursor(Me)

    End Sub

    ''' <summary>
    ''' Adds the contribution columns one NextColInfUG call at a time and keeps each returned index
    ''' in a field, so the order of these calls fixes the indexes that MakeContribRowReadOnly and
    ''' FillClassList/FillProductList rely on. On any error, a message is shown and Resume Next
    ''' continues with the following statement, so one failed step does not stop the rest of the
    ''' setup.
    ''' </summary>
    Private Sub SetupGridContrib(ByVal v_strStartDay As String, ByVal v_blnUseSavedColWidths As Boolean)

        On Error GoTo L0
        Dim dblFr0 As Double
        Dim g As UltraGrid
        g = ug2
        dblFr0 = 0.82

        ' Only this first column passes the width fraction negated; every later call passes it
        ' positive.
        ContribSRJobCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), -dblFr0, 2.1, "SR Job", "L", "", "")
        ContribSRCustCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 2.4, "SR Customer", "L", "", "")
        ContribSplitIDCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 1.2, "Split ID", "L", "", "")

        ContribTypeCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 0.9, "Type", "L", "", "")

        ContribSubTypeCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 1.2, "Sub-Type", "L", "", "")
        ContribPartyAckCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 2.4, "Party Acknowleged", "L", "", "")

        contribProductCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 2.3, "Product / Item", "L", "", "")
        contribPctCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 0.8, "Pct", "R", "", "")
        ' New rows get an empty string in SR Customer instead of a null.
        m_dataTableContrib.Columns("SR Customer").DefaultValue = ""
        ContribClassCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 1.8, "Class", "L", "", "")

        ContribAmtCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 1.2, "Amount", "R", "$", "")

        ContribViewSplitsCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 1.2, "Splits", "R", "", "")
        ContribClearCol = QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 1.2, "Clear", "R", "", "")

        ' A zero-width *Build* column is added after the real columns, and its index is not kept.
        QBIGlobals.NextColInfUG(g, m_dataTableContrib, GetType(String), dblFr0, 0, "*Build*", "L", "", "")
        g.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, AnchorStyles)

        If m_blnUseSplitID = False Then
            ug2.DisplayLayout.Bands(0).Columns(ContribSplitIDCol).Hidden = True
        End If

        With g.DisplayLayout.Bands(0)
            .RowLayoutStyle = RowLayoutStyle.None
            With .Columns
            End With
        End With
        g.DisplayLayout.Override.HeaderAppearance.FontData.SizeInPoints = 7
        g.DisplayLayout.Override.WrapHeaderText = DefaultableBoolean.True
        ' Button setup has its own handler, so a failure here is reported as a button error and
        ' the following lines still run.
        On Error GoTo L2
        ug2.DisplayLayout.Bands(0).Columns(ContribPartyAckCol).ButtonDisplayStyle = ButtonDisplayStyle.Always
        ug2.DisplayLayout.Bands(0).Columns(ContribSRCustCol).ButtonDisplayStyle = ButtonDisplayStyle.Always
        ug2.DisplayLayout.Bands(0).Columns(ContribViewSplitsCol).ButtonDisplayStyle = ButtonDisplayStyle.Always
        On Error GoTo 0
        On Error GoTo L1
        Call QBIGlobals.GetLastGridWidthsNet(ug2, "GridWidths_RemitContrib", Me, "!^!^!", "", 1)
        Call QBIGlobals.SetUltraGridProperties(g)
        Exit Sub
L0:
        MsgBox("Error in TS Grid Setup " & Err.Description)
        Resume Next
L1:
        MsgBox("Error2 in TS Grid Setup " & Err.Description)
        Resume Next
L2:
        MsgBox("error setting button info: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the invoice grid the same way as the contribution grid. Invoice date is a Date column
    ''' and balance due is a Double column; the other columns are strings. The returned indexes go
    ''' to the Inv* fields.
    ''' </summary>
    Private Sub SetupGridInvoice(ByVal v_strStartDay As String, ByVal v_blnUseSavedColWidths As Boolean)
        Dim dblFr0 As Double
        Dim g As UltraGrid
        g = ugInv
        On Error GoTo L0
        dblFr0 = 0.82
        InvIRCustCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), -dblFr0, 2.4, "Invoice Customer", "L", "", "")
        InvIDcol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), dblFr0, 1.1, "Invoice No", "L", "", "")
        InvIRJobCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), dblFr0, 2.1, "Invoice Job", "L", "", "")
        InvDonorCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), dblFr0, 1, "Donor Inv", "L", "", "")

        InvDateCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(Date), dblFr0, 1.1, "Inv. Date", "C", "", "")
        InvBalDueCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(Double), dblFr0, 1.1, "Bal Due", "R", "$", "")

        InvPartyAckCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), dblFr0, 2.4, "Party Acknowleged", "L", "", "")
        InvAmtCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), dblFr0, 1.2, "Amount", "R", "$", "")
        InvClearCol = QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), dblFr0, 1.2, "Clear", "R", "", "")

        QBIGlobals.NextColInfUG(g, m_dataTableInv, GetType(String), dblFr0, 0, "*Build*", "L", "", "")

        g.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, AnchorStyles)

        With g.DisplayLayout.Bands(0)
            .RowLayoutStyle = RowLayoutStyle.None
            With .Columns
            End With
        End With
        g.DisplayLayout.Override.HeaderAppearance.FontData.SizeInPoints = 7
        g.DisplayLayout.Override.WrapHeaderText = DefaultableBoolean.True
        On Error GoTo L1
        Call QBIGlobals.GetLastGridWidthsNet(ugInv, "GridWidths_RemitInvoice", Me, "!^!^!", "", 1)
        Call QBIGlobals.SetUltraGridProperties(g)
        Exit Sub
L0:
        MsgBox("Error in TS Grid Setup " & Err.Description)
        Resume Next
L1:
        MsgBox("Error2 in TS Grid Setup " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Appends one blank row to the given table. For a grid whose name does not contain INV in any
    ''' letter case, it also locks that row from the Sub-Type column onward. The active cell is
    ''' noted first and restored afterward, but only when its row index was above zero. Example: an
    ''' active cell at row 2, column 3 returns to Rows(2).Cells(3). With no active cell, or one on
    ''' row 0, nothing is restored.
    ''' </summary>
    Public Sub AddRowForDataEntry(ByVal v_blnLoading As Boolean, _
                                  ByVal r_grdA As Infragistics.Win.UltraWinGrid.UltraGrid, _
                                  ByRef r_dataTable As DataTable)
        Dim l_lngRowA As Integer
        Dim l_lngColA As Integer
        Dim l_intR As Integer
        'Adds row to datatable

        If Not r_grdA.ActiveCell Is Nothing Then
            l_lngRowA = r_grdA.ActiveCell.Row.Index
            l_lngColA = r_grdA.ActiveCell.Column.Index
        End If

        Dim r_dataRow As DataRow

        r_dataRow = r_dataTable.NewRow()

        r_dataTable.Rows.Add(r_dataRow)
        QBIMain.MyDoEvents()
        ' The new row is the table's last, so its index is Count - 1. For the first row added
        ' during Load this is 0, and the same index is used as the grid row.
        l_intR = r_dataTable.Rows.Count - 1
        If InStr(r_grdA.Name.ToUpper, "INV") = 0 Then Call MakeContribRowReadOnly(r_grdA, l_intR)

        If l_lngRowA > 0 Then
            r_grdA.ActiveCell = r_grdA.Rows(l_lngRowA).Cells(l_lngColA)
        End If
    End Sub
    ''' <summary>
    ''' Marks every cell from the Sub-Type column to the last as NoEdit and leaves the columns
    ''' before it open. With the order from SetupGridContrib, those open columns are SR Job, SR
    ''' Customer, Split ID and Type. Example: with 13 cells and Sub-Type at index 4, cells 4 through
    ''' 12 are locked. If split IDs are off or that column is hidden, Sub-Type alone is made
    ''' editable again.
    ''' </summary>
    Public Sub MakeContribRowReadOnly(ByVal r_grdA As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal l_intRow As Integer)
        Dim i As Integer

        For i = ContribSubTypeCol To r_grdA.Rows(l_intRow).Cells.Count - 1
            r_grdA.Rows(l_intRow).Cells(i).Activation = Activation.NoEdit
        Next
        If (m_blnUseSplitID = False) Or _
        (r_grdA.DisplayLayout.Bands(0).Columns(ContribSplitIDCol).Hidden) = True Then
            r_grdA.Rows(l_intRow).Cells(ContribSubTypeCol).Activation = Activation.AllowEdit 'to allow disallowing sub type - incoding mistake
        End If
    End Sub

    ''' <summary>
    ''' Creates MyValueList with four code/description pairs, but only when the layout does not
    ''' already have it, so a repeated layout initialization never adds the key twice. The list is
    ''' bound to column 0 of the first band with its button always shown. The cell stores the code,
    ''' for example WM, while the grid displays the description.
    ''' </summary>
    Public Sub SetSplitTypeList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        If Not e.Layout.ValueLists.Exists("MyValueList") Then
            Dim myValueList As ValueList
            myValueList = e.Layout.ValueLists.Add("MyValueList")

            'Add items to the value list
            myValueList.ValueListItems.Add("CT", "Contribution")
            myValueList.ValueListItems.Add("AR", "Accts Receivable")
            myValueList.ValueListItems.Add("WM", "World Mission")
            myValueList.ValueListItems.Add("WMD", "World Mission Delegated")
        End If

        e.Layout.Bands(0).Columns(0).ValueList = e.Layout.ValueLists("MyValueList")
        e.Layout.Bands(0).Columns(0).ButtonDisplayStyle = ButtonDisplayStyle.Always

    End Sub

    ''' <summary>
    ''' Loads active classes, sorted by description, into udropClass and attaches it as the class
    ''' column's drop-down. Hidden column 0 holds QBI_ListID, the value stored in the cell. Column 1
    ''' shows the description, widened to three times its auto-sized width. Any error shows a
    ''' message and Resume Next carries on.
    ''' </summary>
    Public Sub FillClassList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Dim dataTab As DataTable = New DataTable
        Dim l_dataSet As DataSet = New DataSet
        On Error GoTo L0
        Dim l_strSQL As String = "Select QBI_ListID, ClassDescription as [Class Description] from Lookup_Class Where IsActive='Y' Order By ClassDescription"
        Call Program.CommonDB.OpenDataSet(l_strSQL, l_dataSet, "MySet")
        Me.udropClass.SetDataBinding(l_dataSet, "MySet")
        udropClass.ValueMember = "QBI_ListID"
        udropClass.DisplayMember = "Class Description"
        udropClass.DisplayLayout.Bands(0).ColHeadersVisible = False
        udropClass.DisplayLayout.Bands(0).Columns(0).Hidden = True
        udropClass.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
        udropClass.DisplayLayout.Bands(0).Columns(1).Width = udropClass.DisplayLayout.Bands(0).Columns(1).Width * 3
        udropClass.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
        e.Layout.Bands(0).Columns(ContribClassCol).ValueList = udropClass
        e.Layout.Bands(0).Columns(ContribClassCol).ButtonDisplayStyle = ButtonDisplayStyle.Always
        Exit Sub

L0:
        MsgBox("Error in set class list: " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Works like FillClassList, but for the product column. It lists only non-discontinued
    ''' products of one fixed category. It keeps the headers and the ProductCode column visible, so
    ''' the drop-down shows both code and description while the cell stores ProductCode.
    ''' </summary>
    Public Sub FillProductList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Dim dataTab As DataTable = New DataTable
        Dim l_dataSet As DataSet = New DataSet
        On Error GoTo L0
        Dim l_strSQL As String = "Select ProductCode, ProductDescription as [Product Description] from Results_Products "
        l_strSQL = l_strSQL & " Where ProductCategory='Non-In-001' and Discontinued='N' Order By ProductDescription"
        Call Program.CommonDB.OpenDataSet(l_strSQL, l_dataSet, "MySet")
        Me.udropProduct.SetDataBinding(l_dataSet, "MySet")
        udropProduct.ValueMember = "ProductCode"
        udropProduct.DisplayMember = "Product Description"
        udropProduct.DisplayLayout.Bands(0).ColHeadersVisible = True
        udropProduct.DisplayLayout.Bands(0).Columns(0).Hidden = False
        udropProduct.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
        udropProduct.DisplayLayout.Bands(0).Columns(1).Width = udropProduct.DisplayLayout.Bands(0).Columns(1).Width * 3
        udropProduct.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
        e.Layout.Bands(0).Columns(contribProductCol).ValueList = udropProduct
        e.Layout.Bands(0).Columns(contribProductCol).ButtonDisplayStyle = ButtonDisplayStyle.Always
        Exit Sub

L0:
        MsgBox("Error in set class list: " & Err.Description)
        Resume Next
    End Sub

End Class
