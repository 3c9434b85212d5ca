' Drives a product-entry form that offers two ways to pick items: a checkbox and quantity tree
' (utrPick) and an editable grid (ugInv) whose Product Code and Description cells use dropdown
' lists. SetGridOrTreeEntry switches between the two, and SetupForGridUsage lays the grid over the
' tree and builds its columns through SetupGrid. In the grid, a chosen code or description goes
' through AfterCellUpdate into ProductCodeSelected, which fills the row and appends a fresh entry
' row, and a one-shot timer then moves focus to the quantity cell. Typing a space with word search
' on re-queries the dropdown using GetProductSQL. The counter m_intNoEvents and the flag
' m_blnNoEvents are shared guards that make handlers ignore changes the code makes itself.
Imports CommonDBLayer
Imports Infragistics.Win.UltraWinGrid

Partial Friend Class ContactCategoriesAddForm
    Inherits System.Windows.Forms.Form

	Private Sub SelectAll(ByVal value As String)
		' Selects all the checkboxes in the tree
		Dim utnL1, utnL2 As Infragistics.Win.UltraWinTree.UltraTreeNode
		Dim blnSelect As Boolean

		' The comparison ignores case, so "y" also selects, and any other value clears the boxes.
		' Only second-level nodes are changed; top-level nodes keep their state.
		blnSelect = (value.ToUpper = "Y")

		For Each utnL1 In utrPick.Nodes
			For Each utnL2 In utnL1.Nodes
				utnL2.Cells(intCheckboxCell).Value = blnSelect
			Next
		Next
	End Sub

	Private Sub utrPick_AfterActivate(ByVal eventSender As System.Object, ByVal eventArgs As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles utrPick.AfterActivate
		' The checkbox is toggled on activation only when the form is not in quantity mode.
		If Not _qty Then
			CheckThatBox()
		End If
	End Sub

	Private Sub utrPick_AfterCellActivate(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles utrPick.AfterCellActivate
		' In quantity mode (unless zero quantities are allowed or group mode is on), entering an
		' empty or zero Qty cell seeds it with 1, so activating a line counts as picking one unit.
		' It also enables Process and locks the entry-mode switch.
		If Not _leaveZeroQty And _qty And Not m_blnGroup Then
			If utrPick.ActiveCell.Column.Index = intQtyCell Then
				If QBIGlobals.NullZ(utrPick.ActiveCell.Value) = 0 Then
					utrPick.ActiveCell.Value = 1
				End If
				cmdProcess.Enabled = True
				cmdEntryMode.Enabled = False
			End If
		End If
	End Sub

	Private Sub utrPick_AfterSortChange(ByVal eventSender As System.Object, ByVal eventArgs As Infragistics.Win.UltraWinTree.AfterSortChangeEventArgs) Handles utrPick.AfterSortChange
		' Sorting reorders the nodes, so their colouring is applied again.
		ColorNodes()
	End Sub

	Public Sub SetVisibleInvQtyCodeColumns()
        ' Sets the inventory quantity and/or product code columns visibility
        ' based on the settings in the Configuration object's
        ' ShowOnHandInRapidAdd and ShowPriceInRapidAdd properties.

        ' See if the setting is to show on hand qty.
        If Program.Sys.Configuration.ShowOnHandInRapidAdd.ToUpper = "N" Then
            ' Yes.  Hide the QtyOnHand column.
            utrPick.NodeLevelOverrides(1).ColumnSet.Columns("OnHand").Visible = False
        End If

        ' See if the setting is to show the price
        If Program.Sys.Configuration.ShowPriceInRapidAdd.ToUpper = "N" Then
            ' Yes, Hide the price column
            utrPick.NodeLevelOverrides(1).ColumnSet.Columns("Price").Visible = False
        End If

        ' The tree is used when the configuration default is exactly "Y", or always when the form
        ' is in group mode.
        SetGridOrTreeEntry(Program.Sys.Configuration.RapidDefaultTree = "Y" Or m_blnGroup)
    End Sub

    Public Sub SetupForGridUsage()
        ' The grid takes over the tree's position and size, so the two views occupy the same area
        ' and only their visibility changes.
        utrPick.ViewStyle = Infragistics.Win.UltraWinTree.ViewStyle.Default
        ugInv.Top = utrPick.Top
        ugInv.Left = utrPick.Left
        ugInv.Height = utrPick.Height
        ugInv.Width = utrPick.Width
        ugInv.Visible = True
        lblPick.Text = "Type in or select a Product Code, then enter the Quantity"
        ' A short interval makes the timer's deferred focus move to the Qty cell happen almost at
        ' once.
        tmrA.Interval = 100
        SetupGrid(False)
        ' Adds the empty row the user types the first product into.
        DORLEDEX_Remittance.AddRowForDataEntry(True, ugInv, m_dataTableInv)
    End Sub

    Private Sub ugInv_AfterCellActivate(ByVal sender As Object, ByVal e As EventArgs) Handles ugInv.AfterCellActivate

    End Sub

    Private Sub ugInv_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugInv.InitializeLayout
        ' Handles the UltraGrid InitializeLayout event.
        Dim v_strSQL As String = ""
        Dim v_ardoContact As CommonDBLayer.Arrayset = Nothing
        Dim v_intContactID As Integer = 0

        ' A positive RecID ties the form to an existing record, whose contact limits the product
        ' lists. The record type picks the table. Only "QUOTE" is compared without regard to case.
        ' With no record, the contact ID stays 0 and the lists are not filtered by contact.
        If RecID > 0 Then
            If AddWhat = "Invoice" Then
                v_strSQL = "SELECT ContactID FROM Results_Orders WHERE InvoiceID = " & RecID
            ElseIf AddWhat.ToUpper = "QUOTE" Then
                v_strSQL = "SELECT ContactID FROM Results_Quotes WHERE QuoteID = " & RecID
            ElseIf AddWhat = "SalesOrder" Then
                v_strSQL = "SELECT ContactID FROM Results_SalesOrders WHERE SalesOrderID = " & RecID
            ElseIf AddWhat = "PurchaseOrder" Then
                v_strSQL = "SELECT ContactID FROM Results_PurchaseOrders WHERE PurchaseOrderID = " & RecID
            ElseIf AddWhat = "ActivityProd" Then
                v_strSQL = "SELECT ContactID FROM Results_Activities WHERE ActivityID = " & RecID
            End If
            ' If the lookup fails, a message is shown and execution resumes at the next statement,
            ' so both product dropdowns are still filled below.
            On Error GoTo L0
            Call Program.CommonDB.OpenArraySet(v_strSQL, v_ardoContact)
            v_intContactID = CInt(v_ardoContact.Fields("ContactID").value)
            m_lngContactID = v_intContactID
        End If

        Call Transaction.FillProductList(e, udropProduct, InvProdCodeCol, "ProductCode", v_intContactID, False)
        ' The description dropdown is filled with its description-first flag set to True, which is
        ' why AfterCellUpdate reads the product code from its second cell.
        Call Transaction.FillProductList(e, udropProdDescr, InvDescrCol, "ProductDescription", v_intContactID, True)
        ' Keeps the data sources the dropdowns started with in form fields.
        m_dsInitProd = udropProduct.DataSource
        m_dsInitDescr = udropProdDescr.DataSource
        Exit Sub

L0:
        MsgBox("Error in Tn UGI: " & Err.Description)
        Resume Next

    End Sub

    Private Sub SetupGrid(ByVal v_blnUseSavedColWidths As Boolean)
        Dim lngPW As Double
        Dim ctlGrid As Infragistics.Win.UltraWinGrid.UltraGrid

        Dim cbndL0 As Infragistics.Win.UltraWinGrid.UltraGridBand
        Dim cclcL0 As Infragistics.Win.UltraWinGrid.ColumnsCollection

        ' Next we assign fields to grid.  FIRST TO TEST FOR ALREADY EXISTING COLUMNS
        ctlGrid = ugInv
        ' Column-creation errors use handler L0 and layout-property errors use L1, so the message
        ' shows which phase failed. Both resume, so setup carries on past a failing step.
        On Error GoTo L0
        lngPW = 0.82
        ' Columns are added in the order Product Code, Qty, Description, On Hand, Price, and the
        ' returned indexes are stored for every later cell lookup. The Tab navigation in
        ' AfterCloseUp relies on Qty following Product Code.
        InvProdCodeCol = NextColInfUG(ctlGrid, m_dataTableInv, GetType(String), 0 - lngPW, 3.2, "Product Code", "L", "", "")
        InvQtyCol = NextColInfUG(ctlGrid, m_dataTableInv, GetType(Double), lngPW, 1, "Qty", "R", "", "")
        InvDescrCol = NextColInfUG(ctlGrid, m_dataTableInv, GetType(String), lngPW, 7.3, "Description", "L", "", "")
        InvQOHCol = NextColInfUG(ctlGrid, m_dataTableInv, GetType(Double), lngPW, 1, "On Hand", "R", "", "")
        InvPriceCol = NextColInfUG(ctlGrid, m_dataTableInv, GetType(Double), lngPW, 1, "Price", "R", "$", "")

        ' An extra column with a width argument of 0 is added after Price; its index is not kept.
        NextColInfUG(ctlGrid, m_dataTableInv, GetType(String), lngPW, 0, "*Build*", "L", "", "")

        ctlGrid.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top

        cbndL0 = ctlGrid.DisplayLayout.Bands(0)
        cbndL0.RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.None
        cclcL0 = cbndL0.Columns

        ctlGrid.DisplayLayout.Override.HeaderAppearance.FontData.SizeInPoints = 7.0F
        ctlGrid.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

        On Error GoTo L1
        SetUltraGridProperties(ctlGrid)

        ' Qty is the only editable value column here. On Hand and Price are read-only and skipped
        ' by Tab, so tabbing moves between entry columns.
        ctlGrid.DisplayLayout.Bands(0).Columns(InvQtyCol).CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        ctlGrid.DisplayLayout.Bands(0).Columns(InvQOHCol).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        ctlGrid.DisplayLayout.Bands(0).Columns(InvQOHCol).TabStop = False

        ctlGrid.DisplayLayout.Bands(0).Columns(InvPriceCol).CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        ctlGrid.DisplayLayout.Bands(0).Columns(InvPriceCol).TabStop = False

        Exit Sub
L0:
        MsgBox("Error in TS Grid Setup " & Err.Description)
        Resume Next
L1:
        MsgBox("Error2 in TS Grid Setup " & Err.Description)
        Resume Next

    End Sub

    Private Sub ug2_AfterCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DropDownEventArgs) Handles udropProduct.AfterCloseUp, udropProdDescr.AfterCloseUp
        ' Both dropdowns share this handler, and it is skipped while the code itself is changing
        ' cells.
        If m_intNoEvents > 0 Then Exit Sub
        On Error GoTo L0
        If ugInv.ActiveCell.Column.Index = InvProdCodeCol Or ugInv.ActiveCell.Column.Index = InvDescrCol Then
            ' Tabbing from Product Code lands on Qty, which is then put into edit mode. Tabbing
            ' from Description lands elsewhere, so the timer is armed to move to Qty anyway.
            ugInv.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.NextCellByTab)
            Call MyDoEvents()
            If ugInv.ActiveCell.Column.Index = InvQtyCol Then ' You are on the Qty but the cell is not in edit mode
                ugInv.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
            End If
            If NullB(ugInv.ActiveRow.Cells(InvProdCodeCol).Value) <> "" Then
                ' The Qty cell is activated later by the timer tick rather than at once. This runs
                ' only once a product code is present in the row.
                tmrA.Tag = "EDITME"
                tmrA.Enabled = True
            End If
        End If
        Exit Sub
L0:
        MsgBox("Please report problem #98A7: " & Err.Description)
        Resume Next
    End Sub

    Private Sub ugInv_AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs) Handles ugInv.AfterCellUpdate
        Dim ugi As Infragistics.Win.UltraWinGrid.UltraGrid
        Dim colIndex As Integer
        Dim rowIndex As Integer
        Dim v_sngTax As Single = 0
        Dim v_intTaxable As Short = 0
        Dim v_strDataMember As String = ""
        Dim v_blnBad As Boolean
        Dim v_rowSelected As Infragistics.Win.UltraWinGrid.UltraGridRow


        ' Skips updates made by ProductCodeSelected, which raises m_intNoEvents while it writes
        ' the row.
        If m_intNoEvents > 0 Then Exit Sub
        ugi = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid)
        colIndex = ugi.ActiveCell.Column.Index
        rowIndex = ugi.ActiveRow.Index

        If colIndex = InvProdCodeCol Then
            ' The user selected or entered a product code.
            v_rowSelected = udropProduct.SelectedRow
            ' When the user typed instead of picking and the filtered dropdown holds exactly one
            ' row, that row is taken as the selection.
            If v_rowSelected Is Nothing AndAlso udropProduct.Rows.Count = 1 Then
                v_rowSelected = udropProduct.Rows(0)
            End If
            With v_rowSelected
                On Error GoTo L0
                ' If no row was found, v_rowSelected is Nothing and .Cells throws. Handler L0 then
                ' sets v_blnBad to True and resumes here, so a blank product code is applied
                ' instead of an error.
                v_blnBad = .Cells(0) Is Nothing
                On Error GoTo 0
                If v_blnBad Then
                    ' Blank
                    Call ProductCodeSelected("")
                Else
                    Call ProductCodeSelected(Trim(CStr(.Cells(0).Value)))
                End If
            End With
            ' Rest the dropdown so all products are visible
            Call ResetProductDropdown(colIndex)
            ugInv.Refresh()
        End If
        If colIndex = InvDescrCol Then
            v_rowSelected = udropProdDescr.SelectedRow
            If v_rowSelected Is Nothing AndAlso udropProdDescr.Rows.Count = 1 Then
                v_rowSelected = udropProdDescr.Rows(0)
            End If
            With v_rowSelected
                On Error GoTo L0
                v_blnBad = .Cells(0) Is Nothing
                On Error GoTo 0
                If v_blnBad Then
                    ' Blank
                    Call ProductCodeSelected("")
                Else
                    ' The description dropdown lists ProductDescription first and ProductCode
                    ' second (GetProductSQL with v_blnDescriptionFirst), so the code is in cell 1,
                    ' not cell 0.
                    Call ProductCodeSelected(Trim(CStr(.Cells(1).Value)))
                End If
            End With
            ' Rest the dropdown so all products are visible
            Call ResetProductDropdown(colIndex)
            ugInv.Refresh()
        End If
        Exit Sub
L0:
        v_blnBad = True
        Resume Next
    End Sub

    Public Sub ProductCodeSelected(ByVal v_strProductCode As String)
        Dim v_strProductDescr As String
        Dim v_strAdditionalFields As String = ""
        Dim v_ardoFromPC As Arrayset = Nothing
        Dim v_intRowIndex As Integer
        On Error GoTo L0
        v_strAdditionalFields = ", Price, Cost, Taxable, QtyOnHand, UnitOfMeasure, Weight"
        ' Besides the description, this fetches an arrayset with price, cost, taxable flag,
        ' on-hand quantity, unit and weight. Only on-hand quantity and price are written to the
        ' row.
        v_strProductDescr = GetProductDescrFromCode(v_strProductCode, v_strAdditionalFields, v_ardoFromPC)
        If v_strProductDescr = "" Then
            ' An unknown code still fills the row, using the code itself as the description.
            v_strProductDescr = v_strProductCode
        End If
        ' The counter is raised so the cell writes below do not re-enter AfterCellUpdate. Because
        ' the error handler resumes, the matching decrement is still reached after a failure.
        m_intNoEvents += 1
        With ugInv.ActiveRow
            ' Enter the description.
            .Cells(InvDescrCol).Value = v_strProductDescr
            .Cells(InvProdCodeCol).Value = v_strProductCode
            .Cells(InvQOHCol).Value = v_ardoFromPC.Fields("QtyOnHand").value
            ' Price is stored as formatted text, for example 1234.5 becomes "1,234.50".
            .Cells(InvPriceCol).Value = Format(v_ardoFromPC.Fields("Price").value, "#,##0.00")
            v_intRowIndex = .Index
        End With
        ' Filling the last row appends a new empty row, so there is always a blank line for the
        ' next product.
        If ugInv.ActiveRow.Index = ugInv.Rows.Count - 1 Then
            DORLEDEX_Remittance.AddRowForDataEntry(True, ugInv, m_dataTableInv)
            cmdEntryMode.Enabled = False
        End If
        m_intNoEvents -= 1
        Exit Sub
L0:
        MsgBox("Error in CCAF PCS: " & Err.Description)
        Resume Next

    End Sub
    Private Sub DoContCatAddFromGrid()
        Dim v_rowActive As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim v_sngQty As Double
        Dim v_strFields As String
        Dim v_strText As String = ""

        ' Builds a suffix shared by every inserted record: the user ID twice, then the current
        ' date twice, each formatted for the configured database type.
        v_strFields = ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID)
        v_strFields = v_strFields & ", " & SWUtilities.SQLDate(CInt(Program.Sys.DB_Type), Now, Nothing) & ", " & SWUtilities.SQLDate(CInt(Program.Sys.DB_Type), Now, Nothing)

        On Error GoTo L0
        ' Add all rows in the active grid directly to rapid adds as records
        For Each v_rowActive In ugInv.Rows
            v_sngQty = QBIGlobals.NullZ(v_rowActive.Cells(InvQtyCol).Value)
            ' Rows with a zero or empty quantity, or a blank product code, are skipped. For
            ' example, Qty 3 with code "" writes nothing.
            If v_sngQty <> 0 Then
                Dim v_strProdCode As String = CStr(v_rowActive.Cells(InvProdCodeCol).Value)
                If Trim(v_strProdCode) <> "" Then
                    Call OutputNodeValues(v_strFields, v_sngQty, v_strProdCode, v_strText, "", 0)
                End If
            End If
        Next v_rowActive

        Exit Sub

L0:
        MsgBox("Error exporting grid to rapid add: " & Err.Number & " " & Erl() & vbCr & ErrorToString())
        Resume Next
    End Sub

    Public Sub SetGridOrTreeEntry(ByVal v_blnTree As Boolean)
        ' Handles switching between the grid entry and UltraTree entry
        ' methods.
        '
        ' V_BLNTREE is True if action is to switch to the
        ' UltraTree, False if to switch to the UltraGrid.
        On Error GoTo L0
        ' Tree mode hides the grid and the word-search options, since word search only filters the
        ' grid dropdowns.
        If v_blnTree Then
            ugInv.Visible = False
            lblPick.Text = "Click the + and Enter the Quantity"
            cmdEntryMode.Text = "Use Grid Entry"
            frmWordSearch.Visible = False
        Else
            frmWordSearch.Visible = True
            ' Places the search frame a quarter of its width in from the right edge. For example,
            ' a form 800 wide and a frame 200 wide gives Left = 800 - 250 = 550.
            frmWordSearch.Left = CInt(Me.Width - frmWordSearch.Width * 1.25)
            ' The radio buttons are set from the saved choice with their handler suppressed. The
            ' handler is then called once below to apply that choice to the grid columns.
            m_blnNoEvents = True
            optWSNone.Checked = Program.Sys.Configuration.LastRapidAddSearchOption.ToUpper = "N"
            optWSContains.Checked = Program.Sys.Configuration.LastRapidAddSearchOption.ToUpper = "C"
            optWSAllWords.Checked = Program.Sys.Configuration.LastRapidAddSearchOption.ToUpper = "A"
            m_blnNoEvents = False
            ' If the grid is not yet placed over the tree (for example, when the form started in
            ' tree mode), the full grid setup is run first.
            If ugInv.Top <> utrPick.Top Then
                HourGlassCursor(Me)
                SetupForGridUsage() ' We just did a shift and then went back to grid from
                '                                          update screen when we started in the UltraTree
                NormalCursor(Me)
            Else
                ugInv.Visible = True
                lblPick.Text = "Type in or select a Product Code, then enter the Quantity"
            End If
            cmdEntryMode.Text = "Use Tree Entry"
        End If
        cmdEntryMode.Enabled = True
        cmdEntryMode.Visible = True
        Call MyDoEvents()
9000:
        If Not v_blnTree Then
            ' Applies the restored search option to the grid columns and resets the dropdown.
            Call optWS_CheckedChanged(Nothing, Nothing)
        End If

        Exit Sub

L0:
        MsgBox("Error in Grid or Tree: " & Err.Erl & " " & Err.Description)
        If fnVELRIVIATesting() Then Stop
        Resume Next
    End Sub

    Private Sub cmdEntryMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEntryMode.Click
        ' Switches between the old UltraTree entry and UltraGrid entry methods
        HourGlassCursor(Me)
        ' Grid visibility is taken as the current mode, so each click switches to the other one.
        If ugInv.Visible Then
            Call SetGridOrTreeEntry(True)
        Else
            Call SetGridOrTreeEntry(False)
        End If
        NormalCursor(Me)
    End Sub

    Private Sub tmrA_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrA.Tick
        ' The timer acts as a one-shot: it disables itself and restores the 100 ms interval on
        ' every tick.
        tmrA.Enabled = False
        tmrA.Interval = 100

        If tmrA.Tag = "EDITME" Then
            On Error GoTo L0
            ugInv.Focus()
            ' Moves to the Qty cell of the row that is currently active and opens it for typing,
            ' finishing the step started in AfterCloseUp.
            ugInv.ActiveCell = ugInv.Rows(ugInv.ActiveRow.Index).Cells(InvQtyCol)
            ugInv.Rows(ugInv.ActiveRow.Index).Cells(InvQtyCol).Activate()
            ugInv.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
        End If

        Exit Sub

L0:
        MsgBox("Timer CCA Error: " & Err.Description)
        Resume Next
    End Sub

    Private Sub cmdToContactSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdToContactSearch.Click
        Dim Ret As Integer

        Ret = SelectFromContacts()
        ' Only a positive result is written to the vendor box, so zero or a negative value leaves
        ' it unchanged.
        If Ret > 0 Then
            txtVendorID.Text = CStr(Ret)
        End If
    End Sub

    Private Sub udropProdDescr_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles udropProdDescr.InitializeLayout
        ' The sender is used late-bound, and the active dropdown row is given black text.
        sender.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub udropProduct_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles udropProduct.InitializeLayout
        sender.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub ugInv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ugInv.KeyPress
        Dim v_ugi As UltraGrid
        Dim v_intCol As Integer

        Dim strSplit() As String
        Dim v_dsProd As DataSet = Nothing
        Dim strSql As String
        Dim strFld As String
        Dim v_strProdCode As String
        On Error GoTo L0
        v_ugi = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid)
        v_intCol = v_ugi.ActiveCell.Column.Index
        If v_intCol = InvProdCodeCol Or v_intCol = InvDescrCol Then
            ' Reading the current edit text may fail when the cell is not being edited, so errors
            ' are ignored for this one read.
            On Error Resume Next
            v_strProdCode = Trim(NullB(v_ugi.ActiveCell.EditorResolved.CurrentEditText))
            On Error GoTo L0
            ' With an empty cell and a key that compares below "A" (digits, space, punctuation,
            ' control keys), the dropdown is reset. Otherwise it is opened, unless word search is
            ' off.
            If v_strProdCode = "" And e.KeyChar < "A" Then
                Call ResetProductDropdown(v_intCol)
            Else
                If optWSNone.Checked = False Then
                    v_ugi.ActiveCell.DroppedDown = True
                End If
            End If

            ' A space starts a word search against the database, filtering on the column being
            ' typed in. The description search uses the description-first column order.
            If optWSNone.Checked = False And e.KeyChar = " " Then
                If v_intCol = InvProdCodeCol Then
                    strSql = GetProductSQL("ProductCode", m_lngContactID)
                    strFld = "ProductCode"
                Else
                    strSql = GetProductSQL("ProductDescription", m_lngContactID, True)
                    strFld = "ProductDescription"
                End If
                Dim v_strWhere As String = ""
                If optWSAllWords.Checked Then
                    strSplit = Split(Trim(v_strProdCode), " ")
                    Dim v_strIndvWrd As String
                    For Each v_strIndvWrd In strSplit
                        ' In all-words mode each word becomes its own Like test with wildcards on
                        ' both sides, and the tests are joined by AND. For "red bolt" this gives
                        ' "ProductCode Like <w>red<w> AND ProductCode Like <w>bolt<w> AND ". The
                        ' next line then removes the last four characters, "AND ", leaving a
                        ' trailing space.
                        v_strWhere = v_strWhere & strFld & " Like " & SQLString(SQLWildCard() & v_strIndvWrd & SQLWildCard()) & " AND "
                    Next
                    v_strWhere = Microsoft.VisualBasic.Left(v_strWhere, Len(v_strWhere) - 4)
                ElseIf optWSContains.Checked Then
                    ' Contains mode matches the whole typed text as a single substring.
                    v_strWhere = strFld & " Like " & SQLString(SQLWildCard() & v_strProdCode & SQLWildCard())
                End If
                ' The word filter is spliced in where GetProductSQL emitted its "WHERE (("
                ' clause, which it does only for a nonzero contact ID; otherwise it becomes the
                ' WHERE clause ahead of the sort. The count of 1 limits the
                ' replacement to the first match.
                If InStr(strSql, "WHERE ((") > 0 Then
                    strSql = Replace(strSql, "WHERE ((", "WHERE " & v_strWhere & " AND ((", 1)
                Else
                    strSql = Replace(strSql, " Order By ", " WHERE " & v_strWhere & " Order By ", 1, 1)
                End If
                Call Program.CommonDB.OpenDataSet(strSql, v_dsProd, "MySet")
                If fnVELRIVIATesting() Then
                    Clipboard.SetText(strSql)
                End If
                ' The query result replaces the data binding of the dropdown for the column being
                ' typed in.
                m_blnSearchInProgress = True
                If v_intCol = InvProdCodeCol Then
                    udropProduct.SetDataBinding(v_dsProd, "MySet")
                Else
                    udropProdDescr.SetDataBinding(v_dsProd, "MySet")
                End If
            End If


        End If

        Exit Sub

L0:
        MsgBox("Error in Grid KeyPress: " & Err.Erl & " " & Err.Description)
        ' Outside testing the handler shows the message and the sub ends without resuming. Under
        ' testing it stops and then resumes.
        If fnVELRIVIATesting() Then
            Stop
            Resume Next
        End If
    End Sub
    Public Function GetProductSQL(v_strSortFields As String, v_intContactID As Integer, Optional v_blnDescriptionFirst As Boolean = False) As String
        Dim v_strSQL As String
        ' Product Description, Product Line and Price are aliased. With v_blnDescriptionFirst set,
        ' the first two columns swap places, so the description fills the dropdown's first cell.
        v_strSQL = "Select ProductCode, ProductDescription as [Product Description], ProductCategory as [Product Line], Price "
        If v_blnDescriptionFirst Then
            v_strSQL = Replace(v_strSQL, "ProductCode, ProductDescription as [Product Description]", "ProductDescription as [Product Description], ProductCode")
        End If
        v_strSQL = v_strSQL & " From Results_Products "
        ' With a nonzero contact ID, the list is limited to products that are not discontinued and
        ' whose ContactID is 0, null or this contact. With ID 0 the query has no WHERE clause. The
        ' KeyPress search depends on this text, "WHERE ((" or " Order By ", to insert its filter.
        If v_intContactID <> 0 Then
            v_strSQL = v_strSQL & " WHERE (((Results_Products.ContactID)=0 OR (Results_Products.ContactID) IS NULL Or (Results_Products.ContactID) = *9999*) AND ((Results_Products.DISCONTINUED)<>'Y' Or (Results_Products.DISCONTINUED) Is Null Or (Results_Products.DISCONTINUED)=''))"
        End If
        v_strSQL = v_strSQL & " Order By " & v_strSortFields
        ' The *9999* marker is replaced by the contact ID. For example, contact 42 gives
        ' "(Results_Products.ContactID) = 42".
        Return (Replace(v_strSQL, "*9999*", CStr(v_intContactID)))
    End Function

    Private Sub optWS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optWSNone.CheckedChanged, optWSContains.CheckedChanged, optWSAllWords.CheckedChanged
        ' Ignored while SetGridOrTreeEntry is setting the radio buttons from the saved option.
        If m_blnNoEvents Then Exit Sub
        If optWSNone.Checked Then
            ' With no word search, both entry columns drop autocomplete. Any other mode turns on
            ' Suggest and saves "A" (all words) or "C" (contains) as the last choice.
            ugInv.DisplayLayout.Bands(0).Columns(InvProdCodeCol).AutoCompleteMode = AutoCompleteMode.None
            ugInv.DisplayLayout.Bands(0).Columns(InvDescrCol).AutoCompleteMode = AutoCompleteMode.None
            Program.Sys.Configuration.LastRapidAddSearchOption = "N"
        Else
            ugInv.DisplayLayout.Bands(0).Columns(InvProdCodeCol).AutoCompleteMode = AutoCompleteMode.Suggest
            ugInv.DisplayLayout.Bands(0).Columns(InvDescrCol).AutoCompleteMode = AutoCompleteMode.Suggest
            Program.Sys.Configuration.LastRapidAddSearchOption = IIf(optWSAllWords.Checked, "A", "C")
        End If
        ' Every change of search mode ends by resetting the product dropdown.
        Call ResetProductDropdown(0)
    End Sub
End Class
