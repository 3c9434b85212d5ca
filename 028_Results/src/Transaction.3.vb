' Transaction form logic for an invoice screen: it keeps the bill-to and ship-to associate combos
' in step with their address boxes, fills the associate, sales-rep, project and product/class pick
' lists from database queries, and lays out and reacts to the invoice line grid ugInv. Combo
' fillers bind a freshly queried DataSet, add a leading "-none-" row only when the query returns
' rows, and allow free text only when it returns none. SetupGrid stores each column's index in an
' Inv...Col field; the grid event handlers and dropdown binding use those fields to find cells.
' Code that writes cells itself raises m_intNoEvents first, so ugInv_AfterCellUpdate ignores those
' writes, and lowers it again afterwards.
Imports CommonDBLayer
Imports ResultsLauncher
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class Transaction
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Turns a typed or selected associate ID into a bill-to choice. It returns the new ID when one
    ''' is applied and 0 otherwise, so the zero case and the no-change case return the same value to
    ''' the caller.
    ''' </summary>
    Function NewBillToAssocIDGiven(v_strAssociateID As String) As Integer
        Dim l_intAssocID As Integer = 0 ' return 0 if no change made
        Dim l_intAID As Integer
        ' Example: "12" gives Val 12 and takes this branch; "0" takes the next branch; "abc", and
        ' negative numbers such as "-3", fall to the Else branch.
        If IsNumeric(v_strAssociateID) AndAlso Val(v_strAssociateID) > 0 Then
            l_intAID = Val(v_strAssociateID)
            l_intAssocID = l_intAID
            ' Val returns a Double, so l_intAID is filled by implicit conversion, and the combo is
            ' pointed at that associate before the address is looked up.
            cboAssocBillTo.Value = l_intAID
            txtAddressBillTo.Text = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", l_intAID)
        ElseIf IsNumeric(v_strAssociateID) AndAlso Val(v_strAssociateID) = 0 Then ' blank out Associate if 0 is entered
            ' With no associate, the bill-to address falls back to the contact's own full address,
            ' looked up from txtContactID.
            txtAddressBillTo.Text = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", txtContactID.Text)
            l_intAssocID = l_intAID
            cboAssocBillTo.Value = 0
        Else
            ' Input that is neither positive nor zero only warns, and only when
            ' FENSAROGlobals.MyVal of the trimmed text is nonzero; the combo and address are left
            ' as they were.
            If FENSAROGlobals.MyVal(Trim(v_strAssociateID)) <> 0 Then
                MsgBox("ASSOCIATE ID " & v_strAssociateID & " not found.  Please try again")
            End If
        End If
        Return l_intAssocID
    End Function

    ''' <summary>
    ''' Ship-to twin of NewBillToAssocIDGiven, with the same branches and return rule but acting on
    ''' cboAssocShipTo and txtAddressShipTo; change both together to keep them alike.
    ''' </summary>
    Function NewShipToAssocIDGiven(v_strAssociateID As String) As Integer
        Dim l_intAssocID As Integer = 0 ' return 0 if no change passed back
        Dim l_intAID As Integer
        If IsNumeric(v_strAssociateID) AndAlso Val(v_strAssociateID) > 0 Then
            l_intAID = Val(v_strAssociateID)
            l_intAssocID = l_intAID
            cboAssocShipTo.Value = l_intAID
            txtAddressShipTo.Text = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", l_intAID)
        ElseIf IsNumeric(v_strAssociateID) AndAlso Val(v_strAssociateID) = 0 Then ' blank out Associate if 0 is entered
            txtAddressShipTo.Text = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", txtContactID.Text)
            l_intAssocID = l_intAID
            cboAssocShipTo.Value = 0
        Else
            If FENSAROGlobals.MyVal(Trim(v_strAssociateID)) <> 0 Then
                MsgBox("ASSOCIATE ID " & v_strAssociateID & " not found.  Please try again")
            End If
        End If
        Return l_intAssocID
    End Function

    ''' <summary>
    ''' Rebuilds r_cboA from the contact's associates, ordered by display name, with AssociateID as
    ''' value and DisplayName as text, then selects value 0.
    ''' </summary>
    Public Sub FillAssociateList(ByRef r_cboA As UltraCombo, v_intContactID As Integer)
        Dim l_dataTableA As New DataTable
        Dim l_dataSetAS As New DataSet
        Dim l_rowNew As DataRow
        ' Fill the Associate list into the existing UltraCombo passed in.
        On Error GoTo Cleanup
        ' fill the dropdown list and set the value to the first one in the list
        Dim l_strSQL As String
        l_strSQL = "Select AssociateID, DisplayName, AddressLine1, City From Results_ContactAssociates "
        ' v_intContactID is an Integer, so it is joined into the SQL as a plain number.
        l_strSQL = l_strSQL & " Where ContactID = " & v_intContactID & " Order By DisplayName"
        Call CommonDB.OpenDataSet(l_strSQL, l_dataSetAS, "MySet")
        ' The "-none-" row with value 0 is added only when at least one associate exists; with no
        ' rows the list stays empty and LimitToList is turned off below.
        If l_dataSetAS.Tables(0).Rows.Count > 0 Then
            r_cboA.LimitToList = True
            ' NewRow takes the queried table's schema, so positions 0 to 3 match AssociateID,
            ' DisplayName, AddressLine1 and City in the select list.
            l_rowNew = l_dataSetAS.Tables(0).NewRow()
            l_rowNew(0) = 0
            l_rowNew(1) = "-none-"
            l_rowNew(2) = ""
            l_rowNew(3) = ""
            l_dataSetAS.Tables(0).Rows.InsertAt(l_rowNew, 0)
        End If
        ' Binding happens after the insert, so "-none-" appears as the first entry.
        r_cboA.SetDataBinding(l_dataSetAS, "MySet")
        r_cboA.ValueMember = "AssociateID"
        r_cboA.DisplayMember = "DisplayName"
        ' Column 0, AssociateID, is hidden so the dropdown shows only name and address columns.
        r_cboA.DisplayLayout.Bands(0).Columns(0).Hidden = True
        FENSAROGlobals.SetUltraComboColumnWidths(r_cboA)
        r_cboA.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
        ' 0 selects the "-none-" row when it exists, which matches the zero branch of the
        ' associate helpers.
        r_cboA.Value = 0
        If l_dataSetAS.Tables(0).Rows.Count > 0 Then
            r_cboA.LimitToList = True
        Else
            r_cboA.LimitToList = False
        End If
        Exit Sub
' Resume Next returns to the statement after the one that failed, so after the message the
' remaining binding steps still run and may report their own errors.
Cleanup:
        MsgBox("Error in FAL 1: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Same pattern as FillAssociateList, over the SecUsers table: the value is the UserID string
    ''' and the "-none-" row's value is "", so clearing selects it.
    ''' </summary>
    Public Sub FillSalesRepList(ByRef r_cboA As UltraCombo)
        Dim l_dataTableA As New DataTable
        Dim l_dataSetAS As New DataSet
        Dim l_rowNew As DataRow
        ' Fill the Sales Rep list into the existing UltraCombo passed in.
        On Error GoTo Cleanup
        ' fill the dropdown list and set the value to the first one in the list
        Dim l_strSQL As String
        l_strSQL = "Select UserID, FullName From SecUsers "
        l_strSQL = l_strSQL & " Order By UserID"
        Call CommonDB.OpenDataSet(l_strSQL, l_dataSetAS, "MySet")
        If l_dataSetAS.Tables(0).Rows.Count > 0 Then
            r_cboA.LimitToList = True
            l_rowNew = l_dataSetAS.Tables(0).NewRow()
            l_rowNew(0) = ""
            l_rowNew(1) = "-none-"
            l_dataSetAS.Tables(0).Rows.InsertAt(l_rowNew, 0)
        End If
        r_cboA.SetDataBinding(l_dataSetAS, "MySet")
        r_cboA.ValueMember = "UserID"
        ' Both the value and the display text are UserID; FullName appears only as a column in the
        ' open dropdown.
        r_cboA.DisplayMember = "UserID"
        FENSAROGlobals.SetUltraComboColumnWidths(r_cboA)
        r_cboA.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
        r_cboA.Value = ""
        If l_dataSetAS.Tables(0).Rows.Count > 0 Then
            r_cboA.LimitToList = True
        Else
            r_cboA.LimitToList = False
        End If
        Exit Sub
Cleanup:
        MsgBox("Error in FSRL 1: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the query from the table name and an optional column-name prefix. Example: prefix "",
    ''' table Results_Projects, contact 5 gives "Select Code, Description From Results_Projects
    ''' Where ContactID = 5 And IsComplete &lt;&gt; " followed by SQLString("Y"), then " Order By
    ''' Code".
    ''' </summary>
    Public Sub FillProjectCDList(ByRef r_cboA As UltraCombo, ByVal v_strTable As String, ByVal v_intContactID As Integer, Optional o_strFieldStart As String = "")
        Dim l_dataTableA As New DataTable
        Dim l_dataSetAS As New DataSet
        Dim l_rowNew As DataRow
        ' Fill the Project CD list into the existing UltraCombo passed in.
        On Error GoTo Cleanup
        ' create fields of interest
        Dim l_strFields As String
        Dim l_strSQL As String
        Dim l_astrFields(2, 2) As String
        ' fill the dropdown list and set the value to the first one in the list
        l_strSQL = "Select " & o_strFieldStart & "Code, " & o_strFieldStart & "Description From " & v_strTable
        ' A contact ID of 0 or less adds no contact filter, so every row of the table is listed.
        If v_intContactID > 0 Then
            l_strSQL = l_strSQL & " Where ContactID = " & v_intContactID
        End If
        ' The table name is compared in upper case, so any casing of Results_Projects gets the
        ' extra completion filter; the keyword joining it depends on whether a contact filter was
        ' already added.
        If v_strTable.ToUpper = "RESULTS_PROJECTS" Then
            l_strSQL = l_strSQL & IIf(v_intContactID <= 0, " WherE ", " And ")
            l_strSQL = l_strSQL & "IsComplete <> " & SQLString("Y")
        End If
        l_strSQL = l_strSQL & " Order By " & o_strFieldStart & "Code"
        Call CommonDB.OpenDataSet(l_strSQL, l_dataSetAS, "MySet")
        If l_dataSetAS.Tables(0).Rows.Count > 0 Then
            r_cboA.LimitToList = True
            l_rowNew = l_dataSetAS.Tables(0).NewRow()
            l_rowNew(0) = ""
            l_rowNew(1) = "-none-"
            l_dataSetAS.Tables(0).Rows.InsertAt(l_rowNew, 0)
        End If
        r_cboA.SetDataBinding(l_dataSetAS, "MySet")
        ' Value and display both use the prefixed Code column, so the prefix must match the real
        ' column names or binding fails.
        r_cboA.ValueMember = o_strFieldStart & "Code"
        r_cboA.DisplayMember = o_strFieldStart & "Code"
        FENSAROGlobals.SetUltraComboColumnWidths(r_cboA)
        r_cboA.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
        r_cboA.Value = ""
        If l_dataSetAS.Tables(0).Rows.Count > 0 Then
            r_cboA.LimitToList = True
        Else
            r_cboA.LimitToList = False
        End If
        Exit Sub
Cleanup:
        MsgBox("Error in FPT 1: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' The combo's Value is converted to String for the helper, and the returned ID is not used. A
    ''' programmatic change, for example from FillContactDefaults, also reaches this helper.
    ''' </summary>
    Private Sub cboAssocBillTo_ValueChanged(sender As Object, e As EventArgs) Handles cboAssocBillTo.ValueChanged
        NewBillToAssocIDGiven(cboAssocBillTo.Value)
    End Sub

    Private Sub cboAssocShipTo_ValueChanged(sender As Object, e As EventArgs) Handles cboAssocShipTo.ValueChanged
        NewShipToAssocIDGiven(cboAssocShipTo.Value)
    End Sub


    ''Debug button
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Shows the splitter's current height as the button caption.
        Button4.Text = spltA.Height
    End Sub


    ''' <summary>
    ''' Loads a contact's invoice defaults into the header controls. l_strScope names the extra
    ''' columns that GetContactNameFromRecID fills into l_rsC.
    ''' </summary>
    Public Sub FillContactDefaults(v_intContactID As Integer)
        'Returns information used to default the invoice
        Dim l_strScope As String
        Dim l_rsC As Arrayset = Nothing

        l_strScope = ", InvDiscountRate, InvTaxRate, ContactSalesRep, InvBillToAssociateID, InvShipToAssociateID,"
        l_strScope = l_strScope & " InvTerm "

        Call GetContactNameFromRecID(v_intContactID, l_strScope, l_rsC)

        ' Fields are read by name, so every name used here must appear in l_strScope.
        txtDfltDiscount.Text = NullZ(l_rsC.Fields("InvDiscountRate").value)
        txtDfltTaxRate.Text = NullZ(l_rsC.Fields("InvTaxRate").value)
        ' Setting the associate combos raises their ValueChanged handlers, which refresh the
        ' bill-to and ship-to address boxes.
        cboAssocBillTo.Value = NullZ(l_rsC.Fields("InvBillToAssociateID").value)
        cboAssocShipTo.Value = NullZ(l_rsC.Fields("InvShipToAssociateID").value)
        cboTerm.Value = NullB(l_rsC.Fields("InvTerm").value)
        cboSalesRep.Value = NullB(l_rsC.Fields("ContactSalesRep").value)

    End Sub


    ''' <summary>
    ''' Defines the invoice grid's columns in display order, with a shared width factor I_W and a
    ''' per-column relative width. Each NextColInfUG result is kept in an Inv...Col field that the
    ''' cell handlers switch on.
    ''' </summary>
    Private Sub SetupGrid(v_strStartDay As String, v_blnUseSavedColWidths As Boolean)

        Dim l_grid As UltraGrid
        l_grid = ugInv

        On Error GoTo ErrorHandler

        Dim I_W As Double = 0.82

        InvDetIDcol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), -I_W, 1.1, "Detail ID", "L", "", "")
        InvProdCodeCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 2.4, "Product Code", "L", "", "")
        InvDescrCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 2.1, "Description", "L", "", "")
        InvQtyCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 1, "Qty", "R", "", "")
        InvIPriceCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 1, "Item Price", "R", "$", "")
        InvICostCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 1.1, "Item Cost", "R", "$", "")
        InvDiscountCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 0.8, "Discnt% ", "R", "", "")
        InvMarkupCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 0.8, "Markup% ", "R", "", "")
        InvFPriceCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 1.1, "Price", "R", "$", "")
        InvExtensionCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 1.1, "Ext", "R", "$", "")
        InvTaxableCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 0.8, "Taxble", "C", "", "")
        InvTaxRateCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 0.8, "Tax%", "R", "$", "")
        InvTaxAmtCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 1.1, "Tax Amt", "R", "$", "")
        InvGrossCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 1.1, "Line Tot", "R", "$", "")
        InvUOMCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 0.8, "U.O.M.", "L", "", "")
        InvWeightCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.Double), I_W, 0.7, "Weight", "R", "", "")
        InvClassCol = NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 1.1, "Class", "L", "", "")

        ' A trailing "*Build*" column with width 0 is added, and its index is not kept.
        NextColInfUG(l_grid, m_dataTableInv, GetType(System.String), I_W, 0, "*Build*", "L", "", "")
        l_grid.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top

        With l_grid.DisplayLayout.Bands(0)
            .RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.None
        End With
        l_grid.DisplayLayout.Override.HeaderAppearance.FontData.SizeInPoints = 7
        l_grid.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True


        ' From here on, errors, such as those from SetUltraGridProperties, are reported as
        ' "Error2", which tells the two stages apart.
        On Error GoTo ErrorHandler2

        FENSAROGlobals.SetUltraGridProperties(l_grid)
        Exit Sub
ErrorHandler:
        MsgBox("Error in TS Grid Setup " & Err.Description)
        Resume Next
ErrorHandler2:
        MsgBox("Error2 in TS Grid Setup " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads products into udropProd and attaches it to grid column InvProdCol. With
    ''' v_blnDescriptionFirst the first two select columns are swapped and the description becomes
    ''' both value and display text.
    ''' </summary>
    Public Sub FillProductList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs, ByVal udropProd As UltraDropDown, ByVal InvProdCol As Integer, v_strSortFields As String, Optional v_intContactID As Integer = 0, Optional ByVal v_blnDescriptionFirst As Boolean = False)
        Dim l_dataTableA As New DataTable
        Dim l_dataSetAS As New DataSet
        Dim l_rowNew As DataRow
        ' Fill the Product Code List


        On Error GoTo ErrorHandler
        ' fill the dropdown list and set the value to the first one in the list
        Dim l_strSQL As String
        l_strSQL = "Select ProductCode, ProductDescription as [Product Description], ProductCategory as [Product Line], Price "
        If v_blnDescriptionFirst Then
            l_strSQL = Replace(l_strSQL, "ProductCode, ProductDescription as [Product Description]", "ProductDescription as [Product Description], ProductCode")
        End If
        l_strSQL = l_strSQL & " From Results_Products "
        ' Any nonzero contact ID counts as True here. The filter keeps products whose ContactID is
        ' 0, NULL or this contact, and drops rows whose DISCONTINUED is 'Y'.
        If v_intContactID Then
            l_strSQL = l_strSQL & " WHERE (((Results_Products.ContactID)=0 OR (Results_Products.ContactID) IS NULL Or (Results_Products.ContactID) = *9999*) AND ((Results_Products.DISCONTINUED)<>'Y' Or (Results_Products.DISCONTINUED) Is Null Or (Results_Products.DISCONTINUED)=''))"
        End If
        l_strSQL = l_strSQL & " Order By " & v_strSortFields
        ' The placeholder is filled after the clause is built. Example: contact 42 turns "=
        ' *9999*" into "= 42"; with contact 0 the clause and its placeholder are never added.
        l_strSQL = Replace(l_strSQL, "*9999*", v_intContactID)
        Call CommonDB.OpenDataSet(l_strSQL, l_dataSetAS, "MySet")
        Dim l_rowProd As DataRow
        For Each l_rowProd In l_dataSetAS.Tables(0).Rows
            ' A blank description is replaced by the product code, so no dropdown row shows empty
            ' text.
            If NullB(l_rowProd("Product Description")) = "" Then
                l_rowProd("Product Description") = l_rowProd("ProductCode")
            End If
        Next
        ' An empty first row is always added, whether or not the query returned products, so the
        ' cell can be set back to no product.
        l_rowNew = l_dataSetAS.Tables(0).NewRow()
        ' DataTable column lookup ignores case when the name is unambiguous, so "Productcode"
        ' resolves to the ProductCode column.
        l_rowNew("Productcode") = ""
        l_rowNew("Product Description") = ""
        l_dataSetAS.Tables(0).Rows.InsertAt(l_rowNew, 0)
        udropProd.SetDataBinding(l_dataSetAS, "MySet")
        udropProd.ValueMember = "ProductCode"
        udropProd.DisplayMember = "ProductCode"
        If v_blnDescriptionFirst Then
            udropProd.DisplayMember = "Product Description"
            udropProd.ValueMember = "Product Description"
        End If

        udropProd.DisplayLayout.Bands(0).ColHeadersVisible = True
        udropProd.DisplayLayout.Bands(0).Columns(0).Hidden = False
        FENSAROGlobals.SetUltraDropdownColumnWidths(udropProd, 480)
        udropProd.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)

        ' Attaching the dropdown as the column's ValueList gives that grid column its pick list,
        ' with the drop button always visible.
        e.Layout.Bands(0).Columns(InvProdCol).ValueList = udropProd
        e.Layout.Bands(0).Columns(InvProdCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        Exit Sub
ErrorHandler:
        MsgBox("Error in S9PTY Set Product List: " & Err.Description)
        If FENSAROGlobals.fnVELRIVIATesting Then
            Stop
        End If
        Resume Next
    End Sub

    ''' <summary>
    ''' Class-code counterpart of FillProductList without a blank first row, so the list offers only
    ''' real class codes.
    ''' </summary>
    Public Sub FillClassList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs, ByVal udropClass As UltraDropDown, ByVal InvClassCol As Integer, v_strSortFields As String)
        Dim l_dataTableA As New DataTable
        Dim l_dataSetAS As New DataSet
        Dim l_rowNew As DataRow
        ' Fill the Class Code List


        On Error GoTo ErrorHandler
        ' fill the dropdown list
        Dim l_strSQL As String
        l_strSQL = "Select ClassCode as [Code], ClassDescription as [Class Description] "
        l_strSQL = l_strSQL & " From Lookup_Class "
        l_strSQL = l_strSQL & " Order By " & v_strSortFields
        Call CommonDB.OpenDataSet(l_strSQL, l_dataSetAS, "MySet")

        udropClass.SetDataBinding(l_dataSetAS, "MySet")
        udropClass.ValueMember = "Code"
        udropClass.DisplayMember = "Code"

        udropClass.DisplayLayout.Bands(0).ColHeadersVisible = True
        udropClass.DisplayLayout.Bands(0).Columns(0).Hidden = False
        FENSAROGlobals.SetUltraDropdownColumnWidths(udropClass, 0)
        udropClass.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)

        e.Layout.Bands(0).Columns(InvClassCol).ValueList = udropClass
        e.Layout.Bands(0).Columns(InvClassCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
        Exit Sub
ErrorHandler:
        MsgBox("Error in S9TY Set Product List: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the active grid row from a chosen product: description, item price, item cost and
    ''' taxable flag, then recomputes the line price. If no description is found, the code itself is
    ''' used as the description.
    ''' </summary>
    Public Sub ProductCodeSelected(v_strProductCode As String)
        Dim l_rowProd As UltraGridRow
        Dim l_strProduct As String
        Dim l_strScope As String
        Dim l_rsP As Arrayset = Nothing
        ' The Product Code Combo has been updated, so update the rest of the invoice row accordingly

        On Error GoTo ErrorHandler

        l_strScope = ", Price, Cost, Taxable, QtyOnHand, UnitOfMeasure, Weight"

        ' Fields(2), (3) and (4) are read below by position rather than by name, so reordering
        ' Price, Cost, Taxable in l_strScope would change which values land in which cells.
        l_strProduct = GetProductDescrFromCode(v_strProductCode, l_strScope, l_rsP)
        If l_strProduct = "" Then l_strProduct = v_strProductCode

        ' Raising the counter makes ugInv_AfterCellUpdate ignore the cell writes below; the
        ' matching decrement near the end is still reached after an error, because the handler
        ' resumes at the next statement.
        m_intNoEvents = m_intNoEvents + 1

        ' set current row's cells to empty values to prompt updating
        l_rowProd = ugInv.ActiveRow
        ' Quantity, extension, line total and tax amount are cleared so they are worked out again
        ' for the new product.
        l_rowProd.Cells(InvQtyCol).Value = m_objEmptyCellValue
        l_rowProd.Cells(InvExtensionCol).Value = m_objEmptyCellValue
        l_rowProd.Cells(InvGrossCol).Value = m_objEmptyCellValue
        l_rowProd.Cells(InvTaxAmtCol).Value = m_objEmptyCellValue

        l_rowProd.Cells(InvDescrCol).Value = l_strProduct
        l_rowProd.Cells(InvIPriceCol).Value = NullZ(l_rsP.Fields(2).value)
        l_rowProd.Cells(InvICostCol).Value = NullZ(l_rsP.Fields(3).value)
        l_rowProd.Cells(InvTaxableCol).Value = NullB(l_rsP.Fields(4).value)
        l_rowProd = Nothing
        CalcLinePrice()

        ' Example: with 3 rows, editing index 2 (the last row) appends a new data-entry row and
        ' fills its defaults, so a blank row always stays at the bottom.
        If ugInv.ActiveRow.Index = ugInv.Rows.Count - 1 Then
            DORLEDEX_Remittance.AddRowForDataEntry(True, ugInv, m_dataTableInv)
            FillNewRowDefaults()
        End If
        m_intNoEvents = m_intNoEvents - 1
        Exit Sub
ErrorHandler:
        MsgBox("Error in Tans PCS: " & Err.Description)
        Resume Next
    End Sub


    Private Sub ugInv_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles ugInv.InitializeLayout
        ' Contact ID 0 skips the product filter, so every product is listed, sorted by description
        ' and then code.
        FillProductList(e, udropProduct, InvProdCodeCol, "ProductDescription, ProductCode", 0)
        FillClassList(e, udropClass, InvClassCol, "ClassDescription")
    End Sub

    Private Sub ug2_AfterCloseUp(sender As Object, e As DropDownEventArgs) Handles udropProduct.AfterCloseUp
        ' Leaving edit mode after the product list closes commits the chosen value, so
        ' ugInv_AfterCellUpdate runs right away instead of when the user leaves the cell.
        ugInv.PerformAction(UltraGridAction.ExitEditMode)
    End Sub


    ''' <summary>
    ''' Dispatches on the active cell's column: a product code fills the row, a quantity
    ''' recalculates totals, and an item price recalculates the line price and then the totals.
    ''' </summary>
    Private Sub ugInv_AfterCellUpdate(sender As Object, e As CellEventArgs) Handles ugInv.AfterCellUpdate
        ' when a Product Cell is updated, update the rest of the row accordingly
        Dim ug As UltraGrid
        Dim l_intCol As Integer
        Dim l_intRow As Integer
        Dim l_lngValue As Single = 0
        Dim l_intUsed As Short = 0
        Dim l_strMsg As String = ""
        On Error GoTo ErrorHandler
        ' Skips updates made by code that has raised m_intNoEvents, such as ProductCodeSelected.
        If m_intNoEvents > 0 Then Exit Sub
        ug = sender
        If ug.ActiveCell Is Nothing Then Exit Sub ' not sure of the cause, but sometimes activating the grid fires this event, but we don't actually update a cell ...
        l_intCol = ug.ActiveCell.Column.Index
        l_intRow = ug.ActiveRow.Index

        Select Case l_intCol
            Case InvProdCodeCol
                ' Cell 0 of the selected dropdown row is ProductCode, because
                ' ugInv_InitializeLayout builds the list with the description-first option off;
                ' with no selection the row is filled from an empty code.
                Dim r As UltraGridRow = udropProduct.SelectedRow
                If udropProduct.SelectedRow Is Nothing Then
                    ProductCodeSelected("")
                Else
                    ProductCodeSelected(r.Cells(0).Value)
                End If
                r = Nothing

            Case InvQtyCol
                CalcExtensionTaxTotals()
            Case InvIPriceCol
                CalcLinePrice()
                CalcExtensionTaxTotals()
        End Select
        Exit Sub
ErrorHandler:
        MsgBox("Unexpected error in ACU155: " & Err.Description)
        If FENSAROGlobals.fnVELRIVIATesting Then
            ' In testing mode, execution breaks into the debugger and then retries the failing
            ' statement instead of skipping it.
            Stop : Resume
        End If
        Resume Next
    End Sub


    ''' <summary>
    ''' Reapplies the header defaults to grid rows. Only rows whose product code is blank are passed
    ''' to PutDefaultsIntoRow, so lines that already have a product keep their values.
    ''' </summary>
    Public Sub DefaultsChanged()
        'Changes the defaults in the grid when the defaults are changed on the invoice.

        Dim idx As Integer

        For idx = 0 To ugInv.Rows.Count - 1
            'Loop through the rows and change them to show the new defaults
            If FENSAROGlobals.NullB(ugInv.Rows(idx).Cells(InvProdCodeCol).Value) = "" Then
                'If no value in the product code don't do anything
                PutDefaultsIntoRow(idx)
            End If
        Next idx

    End Sub

End Class
