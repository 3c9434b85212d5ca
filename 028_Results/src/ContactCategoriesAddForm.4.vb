' Builds a tree of choices for adding items to a record, then writes back the picks the user made.
' GetCategoriesToSelect picks a query based on AddWhat and fills a DataSet. LoadCategoriesIntoGrid
' turns its rows into parent nodes, grouped on the third column, and child nodes that hold the row
' values; in ActivityPO mode it calls Add3rdLevel for line items. OutputTheNode reads a chosen
' node and either copies activity lines itself or passes the values to OutputNodeValues. The query
' column order must match the cell layout set by AddWhat, _qty, m_blnGroup and m_blnL3.
Imports Legacy.CommonDBLayer
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

Partial Friend Class ContactCategoriesAddForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills r_dsCat with a table named "HI". If AddWhat matches no branch below, the default
    ''' contact-category query is used, ordered by ProjectCategory so that each group's rows are
    ''' next to each other.
    ''' </summary>
    Private Sub GetCategoriesToSelect(ByRef r_dsCat As DataSet)
        Dim strSQL As String
        Dim Act2ID As Integer
        Dim rsAct As Object

        rsAct = Nothing
        strSQL = "SELECT Code, Description, ProjectCategory FROM Lookup_ContactCategoryCodes "
        strSQL = strSQL & " ORDER BY ProjectCategory, Code"

        ' Product modes first look up the contact that owns the record, so the product list can be
        ' narrowed to that contact.
        If AddWhat = "Invoice" Or AddWhat = "Quote" Or AddWhat = "SalesOrder" Or AddWhat = "PurchaseOrder" Or AddWhat = "ActivityProd" Then
            'Get Info Needed for Product Pick
            'First, find Contact ID:
            If RecID > 0 Then
                If AddWhat = "Invoice" Then
                    ' This lookup overwrites strSQL for the moment; the product query is rebuilt
                    ' from scratch further down.
                    strSQL = "SELECT ContactID FROM Results_Orders WHERE InvoiceID = " & RecID
                ElseIf AddWhat.ToUpper = "QUOTE" Then
                    strSQL = "SELECT ContactID FROM Results_Quotes WHERE QuoteID = " & RecID
                ElseIf AddWhat = "SalesOrder" Then
                    strSQL = "SELECT ContactID FROM Results_SalesOrders WHERE SalesOrderID = " & RecID
                ElseIf AddWhat = "PurchaseOrder" Then
                    strSQL = "SELECT ContactID FROM Results_PurchaseOrders WHERE PurchaseOrderID = " & RecID
                ElseIf AddWhat = "ActivityProd" Then
                    strSQL = "SELECT ContactID FROM Results_Activities WHERE ActivityID = " & RecID
                End If
                Program.CommonDB.OpenSQL(strSQL, rsAct, Nothing, False)
                ' Act2ID takes the first cell of the lookup result. If RecID is not positive,
                ' Act2ID stays 0.
                Act2ID = rsAct(0, 0)
            End If

            strSQL = "SELECT Results_Products.ProductCode, Results_Products.ProductDescription, Lookup_ProductCategories.Description AS CatDescr "
            strSQL = strSQL & ", QtyOnHand, Price "
            strSQL = strSQL & "FROM Results_Products LEFT JOIN Lookup_ProductCategories ON Results_Products.ProductCategory = Lookup_ProductCategories.Code "
            ' The filter is added only for a known contact. It keeps products with no contact (0
            ' or null) or owned by that contact, and drops those marked DISCONTINUED = 'Y'. With
            ' Act2ID 0, every product is listed.
            If Act2ID > 0 Then
                strSQL = strSQL & "WHERE (((Results_Products.ContactID)=0 OR (Results_Products.ContactID) IS NULL Or (Results_Products.ContactID) = *9999*) AND ((Results_Products.DISCONTINUED)<>'Y' Or (Results_Products.DISCONTINUED) Is Null Or (Results_Products.DISCONTINUED)=''))"
            End If
            strSQL = strSQL & " ORDER BY Lookup_ProductCategories.Description, Results_Products.PRODUCTCODE "
            ' The placeholder is swapped for the contact ID, so Act2ID 42 gives "ContactID) = 42".
            ' If no WHERE was added, there is nothing to replace.
            strSQL = Replace(strSQL, "*9999*", Act2ID)

            ' Group mode throws away the product query. Column 2 (GroupName) becomes the parent
            ' grouping, and columns 5 (GroupDescription) and 6 (QtyToInvoice) are read later by
            ' LoadCategoriesIntoGrid.
            If m_blnGroup Then
                strSQL = "SELECT Results_ProductGroupsDetail.ProductCode, Results_Products.ProductDescription, Results_ProductGroups.PGName AS GroupName, "
                strSQL = strSQL & "Results_Products.QtyOnHand, Results_Products.Price, "
                strSQL = strSQL & "Results_ProductGroups.PGDescription AS GroupDescription, "
                strSQL = strSQL & "Results_ProductGroupsDetail.Qty as QtyToInvoice "
                strSQL = strSQL & " FROM (Results_ProductGroups "
                strSQL = strSQL & "  LEFT JOIN Results_ProductGroupsDetail ON Results_ProductGroups.ProductGroupID = Results_ProductGroupsDetail.ProductGroupID) "
                strSQL = strSQL & "   LEFT JOIN Results_Products ON Results_ProductGroupsDetail.ProductCode = Results_Products.PRODUCTCODE "
                strSQL = strSQL & " Order By Results_ProductGroups.PGName, PrintSequence, ProductGroupDetailID"
            End If

            If Program.isZENTEZO Then
                ' Replace compares case-sensitively by default, so only the group query's
                ' mixed-case " Order By" matches; the product query's " ORDER BY" is left alone.
                strSQL = Replace(strSQL, " Order By", "Where Results_ProductGroups.PGName like '- %' Order By")
            End If
        ElseIf AddWhat = "SOtoInv" Or AddWhat = "SOtoPO" Then
            ' The empty X column sits at index 2, so all lines fall under a single "<blank>"
            ' parent. ToInv is ordered minus invoiced, for example 10 - 4 = 6.
            strSQL = "SELECT  Results_SalesOrdersDetail.PRODUCTCODE, Results_SalesOrdersDetail.Description, "
            strSQL = strSQL & "'' as X, QTYONHAND, QTYORDERED, QTYINVOICED, SalesOrdersDetailID, "
            strSQL = strSQL & "(QtyOrdered - QtyInvoiced) AS ToInv "
            strSQL = strSQL & " FROM Results_Products INNER JOIN Results_SalesOrdersDetail ON Results_Products.PRODUCTCODE = Results_SalesOrdersDetail.PRODUCTCODE"
            strSQL = strSQL & " WHERE Results_SalesOrdersDetail.SalesOrderID = " & RecIDIn
        ElseIf AddWhat = "QtoAny" Then
            ' Quote lines have no invoiced amount, so QTYINVOICED is fixed at 0 and ToInv equals
            ' QtyOrdered.
            strSQL = "SELECT  Results_QuotesDetail.PRODUCTCODE, Results_QuotesDetail.Description, "
            strSQL = strSQL & "'' as X, QTYONHAND, QTYORDERED, 0 as QTYINVOICED, QuotesDetailID, "
            strSQL = strSQL & "QtyOrdered  AS ToInv "
            strSQL = strSQL & " FROM Results_Products INNER JOIN Results_QuotesDetail ON Results_Products.PRODUCTCODE = Results_QuotesDetail.PRODUCTCODE"
            strSQL = strSQL & " WHERE Results_QuotesDetail.QuoteID = " & RecIDIn

        ElseIf AddWhat = "ContactDoc" Or AddWhat = "ProjectDoc" Or AddWhat = "ActivityDoc" Then
            ' Description is column 2, so documents are grouped by description. Because they are
            ' sorted by date descending, only neighbouring rows with the same description share a
            ' parent.
            strSQL = "Select DocumentID, DocumentType, Description, 'IDK' as X1, "
            strSQL = strSQL & "DocumentDate, Location "
            strSQL = strSQL & "From Results_Documents "
            If AddWhat = "ContactDoc" Then
                strSQL = strSQL & "WHERE ContactID = " & RecIDIn & " "
            ElseIf AddWhat = "ActivityDoc" Then
                strSQL = strSQL & "WHERE ActivityID = " & RecIDIn & " "
            Else
                ' ProjectDoc filters on the category code in m_strRecIDIn, passed through
                ' SQLString, rather than on a numeric ID.
                strSQL = strSQL & "WHERE CategoryCode = " & WinAPIUtilities.SQLString(m_strRecIDIn) & " "
            End If
            strSQL = strSQL & "Order By DocumentDate Desc"

        ElseIf AddWhat = "ActivityPO" Then
            ' Returns activities and purchase orders for one category as a union. With m_blnL3,
            ' each row is one line item, so a single transaction can span several rows. Sorting by
            ' TransType then TransID keeps those rows together for Add3rdLevel, and TransType
            ' (column 2) forms the parents.
            strSQL = "Select Results_Activities.ActivityID as TransID, StartDate as TransDate, 'Activities' as TransType, Results_Activities.Description as TransText" & IIf(m_blnL3, ", Results_ActivitiesProducts.ProductCode as L3Col1, QtyOrdered as L3Col0, Results_ActivitiesProducts.Description as L3Col2, ActivitiesProductsID as LineID", "") & vbNewLine
            strSQL = strSQL & "From Results_Activities" & IIf(m_blnL3, " Inner Join Results_ActivitiesProducts on Results_Activities.ActivityID = Results_ActivitiesProducts.ActivityID ", "")
            strSQL = strSQL & " Where Results_Activities.CategoryCode = " & WinAPIUtilities.SQLString(m_strRecIDIn) & vbNewLine
            strSQL = strSQL & "UNION" & vbNewLine
            strSQL = strSQL & "Select Results_PurchaseOrders.PurchaseOrderID as TransID, OrderDate as TransDate, 'Purchase Orders' as TransType, Results_PurchaseOrders.Remarks as TransText" & IIf(m_blnL3, ", ProductCode as L3Col1, QtyOrdered as L3Col0, Description as L3Col2, PurchaseOrdersDetailID as LineID", "") & vbNewLine
            strSQL = strSQL & "From Results_PurchaseOrders" & IIf(m_blnL3, " Left Join Results_PurchaseOrdersDetail on Results_PurchaseOrders.PurchaseOrderID = Results_PurchaseOrdersDetail.PurchaseOrderID ", "")
            strSQL = strSQL & " Where Results_PurchaseOrders.CategoryCode = " & WinAPIUtilities.SQLString(m_strRecIDIn)
            strSQL = strSQL & vbNewLine & " Order By TransType, TransID "
        ElseIf AddWhat = "" Then
            ' Inserts a WHERE clause before the uppercase ORDER BY of the default category query.
            ' SQLWildCard supplies the wildcard that suits the database type.
            If Program.isDORLEDEX And Not Program.DORLEDEX_CanAccess_MCD Then
                Dim s1 As String
                s1 = "(Lookup_ContactCategoryCodes.ProjectCategory Not Like 'Minister" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "' and Lookup_ContactCategoryCodes.ProjectCategory Not Like 'Church" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "' and Lookup_ContactCategoryCodes.ProjectCategory Not Like 'District" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "' and Lookup_ContactCategoryCodes.ProjectCategory Not Like 'General Board" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "')"
                strSQL = Replace(strSQL, "ORDER BY", " WHERE " & s1 & " ORDER BY")
            End If
        End If

        ' This handler covers only the dataset load. After the message, Resume Next reaches Exit
        ' Sub and leaves r_dsCat possibly Nothing, a case the caller checks for.
        On Error GoTo MyError

        Program.CommonDB.OpenDataSet(strSQL, r_dsCat, "HI")

        Exit Sub
MyError:
        MsgBox("Bad SQL in GCTS: " & Err.Description)
        Resume Next


    End Sub


    ''' <summary>
    ''' Fills utrPick from GetCategoriesToSelect. The numbered labels feed Err.Erl in the error
    ''' message.
    ''' </summary>
    Private Sub LoadCategoriesIntoGrid()
        Dim intLoop As Integer
        Dim intLoop2 As Integer
        Dim intAdj As Integer
        Dim p_dsCat As DataSet
        Dim RowCnt As Integer
        Dim sngTemp As Double
        Dim strOld As String
        Dim NX1 As UltraTreeNode
        Dim N3 As UltraTreeNode

        On Error GoTo MyError
        p_dsCat = Nothing
100:    QBIDAO.HourGlassCursor(Me)
        QBIMain.MyDoEvents()
        GetCategoriesToSelect(p_dsCat)
        If p_dsCat Is Nothing OrElse p_dsCat.Tables.Count = 0 Then
            QBIDAO.NormalCursor(Me)
            Exit Sub
        End If

200:    If p_dsCat.Tables(0).Rows.Count = 0 Then
            ' When there are no rows, the user is told why. Group mode also starts tmr at 275 ms,
            ' moves the form to Top = 99999 and shows the hourglass again.
            Windows.Forms.Cursor.Current = Cursors.Default
            Windows.Forms.Application.DoEvents()
            If AddWhat = "ContactDoc" Or AddWhat = "ProjectDoc" Or AddWhat = "ActivityDoc" Then
                MsgBox("No Documents to select from.", MsgBoxStyle.Information)
            ElseIf m_blnGroup Then
                MsgBox("No Groups to select.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly)
                tmr.Interval = 275
                tmr.Enabled = True
                Me.Top = 99999
                QBIDAO.HourGlassCursor(Me)
            Else
                MsgBox("No Categories to select from.", MsgBoxStyle.Information)
            End If
            Exit Sub
        End If

300:    RowCnt = p_dsCat.Tables(0).Rows.Count

        ' strOld holds the previous parent text. A new parent is made only when column 2 changes,
        ' ignoring case, so the input must be sorted on it. For example, "Sales", "sales", "Admin"
        ' give two parents.
        strOld = ""
        For intLoop = 1 To RowCnt
350:        If NullB(p_dsCat.Tables(0).Rows(intLoop - 1)(2)) = "" Then
                ' Null and empty group values are written back as "<blank>", so they share one
                ' parent and later comparisons see text.
                p_dsCat.Tables(0).Rows(intLoop - 1)(2) = "<blank>"
            End If

400:        If LCase(p_dsCat.Tables(0).Rows(intLoop - 1)(2)) <> LCase(strOld) And _oneLevelOnly = False Then
                ' In group mode the parent node itself can be picked: cell 0 starts unchecked,
                ' cell 1 holds the group name and cell 2 holds GroupDescription.
                NX1 = utrPick.Nodes.Add(p_dsCat.Tables(0).Rows(intLoop - 1)(2), p_dsCat.Tables(0).Rows(intLoop - 1)(2))
                strOld = p_dsCat.Tables(0).Rows(intLoop - 1)(2)
                If m_blnGroup Then
                    NX1.Cells(0).Value = False
                    NX1.Cells(1).Value = NullB(p_dsCat.Tables(0).Rows(intLoop - 1)(2))
                    NX1.Cells(2).Value = NullB(p_dsCat.Tables(0).Rows(intLoop - 1)(5))
                End If
            End If

600:        If _oneLevelOnly = True Then
                ' Child nodes get an empty key and placeholder text; what the user sees comes from
                ' the cells.
                N3 = utrPick.Nodes.Add("", "something")
            Else
                N3 = NX1.Nodes.Add("", "something")
            End If

            ' Without _qty, a checkbox cell is used and column k goes to cell k+1. With _qty, the
            ' code goes to the hidden cell, the quantity starts at 0 (or QtyToInvoice for groups),
            ' and intAdj shifts every value one cell further right.
            If Not _qty Then
                N3.Cells(intCheckboxCell).Value = False
                intAdj = 0
            Else
700:
                N3.Cells(intCodeInvisCell).Value = NullB(p_dsCat.Tables(0).Rows(intLoop - 1)(0))
                N3.Cells(intQtyCell).Value = "0"
                If m_blnGroup Then N3.Cells(intQtyCell).Value = QBIGlobals.NullZ(p_dsCat.Tables(0).Rows(intLoop - 1)(6))
                intAdj = 1

            End If

800:        For intLoop2 = 1 To p_dsCat.Tables(0).Columns.Count
                ' Column intLoop2-1 is written to cell intLoop2+intAdj, and columns beyond the
                ' last cell are dropped. For example, with _qty and 5 cells, columns 0 to 2 land
                ' in cells 2 to 4 and column 3 is skipped.
                If intLoop2 + intAdj < N3.Cells.Count Then
                    Dim strFormat As String = ""
                    ' The format comes from the level-1 column set. If there is no such column,
                    ' the error is ignored and strFormat stays "".
                    On Error Resume Next
                    strFormat = NullB(utrPick.NodeLevelOverrides(1).ColumnSet.Columns(intLoop2 + intAdj).Format)
                    On Error GoTo MyError

900:                If strFormat = "" Then
                        N3.Cells(intLoop2 + intAdj).Value = NullB(p_dsCat.Tables(0).Rows(intLoop - 1)(intLoop2 - 1))
                    ElseIf InStr(strFormat, "#") > 0 Then
                        N3.Cells(intLoop2 + intAdj).Value = Format((Val(NullB(p_dsCat.Tables(0).Rows(intLoop - 1)(intLoop2 - 1)))), strFormat)
                    Else
                        N3.Cells(intLoop2 + intAdj).Value = Format(NullB(p_dsCat.Tables(0).Rows(intLoop - 1)(intLoop2 - 1)), strFormat)

                    End If
                End If


            Next

1200:       If Strings.Left(AddWhat, 4) = "SOto" Or AddWhat = "QtoAny" Then
                ' For sales-order or quote conversion, the quantity is the difference of the cells
                ' at _catCol+2 and _catCol+3. Str puts a leading space before positive numbers, so
                ' 6 becomes " 6".
                sngTemp = Val(N3.Cells(_catCol + 2).Value) - Val(N3.Cells(_catCol + 3).Value)
                N3.Cells(intQtyCell).Value = Str(sngTemp)
            End If

            If m_blnL3 And AddWhat = "ActivityPO" Then
                ' Add3rdLevel moves intLoop (passed ByRef) past this transaction's line rows, so
                ' Next carries on with the next transaction.
                Add3rdLevel(N3, intLoop, p_dsCat)
            End If

        Next

2000:   cmdAllSelect.Enabled = True
        cmdAllUnselect.Enabled = True
        QBIDAO.NormalCursor(Me)
        Windows.Forms.Application.DoEvents()

        Exit Sub


MyError:
        ' Err.Erl reports the last numbered label reached, which shows the stage that failed.
        ' Resume Next then carries on with the next statement.
        MsgBox("RA Error in loading entries into grid 1.01: " & Err.Erl & " " & Err.Description)
        Resume Next

    End Sub


    ''' <summary>
    ''' Starting at 1-based row l_intI, adds a child under N2 for each following row with the same
    ''' TransID and TransType. It leaves l_intI on the last row used. For example, rows 3 to 5 of
    ''' activity 17 called with 3 make three nodes and return 5, so the caller resumes at 6.
    ''' </summary>
    Public Sub Add3rdLevel(ByVal N2 As UltraTreeNode, ByRef l_intI As Integer, ByVal l_dsCat As DataSet)
        Dim N3 As UltraTreeNode
        Dim ID As Integer
        Dim blnFirst As Boolean = True
        Dim strType As String
        On Error GoTo MyError
        ID = l_dsCat.Tables(0).Rows(l_intI - 1)("TransID")
        strType = NullB(l_dsCat.Tables(0).Rows(l_intI - 1)("TransType"))
        While l_intI <= l_dsCat.Tables(0).Rows.Count AndAlso ID = l_dsCat.Tables(0).Rows(l_intI - 1)("TransID") AndAlso strType = NullB(l_dsCat.Tables(0).Rows(l_intI - 1)("TransType"))
            N3 = N2.Nodes.Add("", "something")
            ' Activity lines start with an editable quantity of 0 (editable only when selected and
            ' m_blnAPEdit is set), and level 2 switches to click-to-edit. Purchase-order lines
            ' copy the ordered quantity into cell 0 and cannot be edited.
            If Strings.Left(l_dsCat.Tables(0).Rows(l_intI - 1)("TransType"), 1) = "A" Then
                N3.Cells(0).Value = 0
                N3.Cells(0).AllowEdit = IIf(m_blnAPEdit, AllowCellEdit.WhenSelected, AllowCellEdit.Disallow)
                Me.utrPick.NodeLevelOverrides(2).CellClickAction = CellClickAction.EditCell
            Else
                N3.Cells(0).Value = QBIGlobals.NullZ(l_dsCat.Tables(0).Rows(l_intI - 1)("L3Col0"))
                N3.Cells(0).AllowEdit = AllowCellEdit.Disallow
            End If

            N3.Cells(1).Value = QBIGlobals.NullZ(l_dsCat.Tables(0).Rows(l_intI - 1)("L3Col0"))
            N3.Cells(2).Value = NullB(l_dsCat.Tables(0).Rows(l_intI - 1)("L3Col1"))
            N3.Cells(3).Value = NullB(l_dsCat.Tables(0).Rows(l_intI - 1)("L3Col2"))
            ' OutputTheNode uses LineID as the key that pairs each line with its "New Qty".
            N3.Cells("LineID").Value = QBIGlobals.NullZ(l_dsCat.Tables(0).Rows(l_intI - 1)("LineID"))
            l_intI += 1
        End While
        l_intI -= 1
        Exit Sub

MyError:
        MsgBox("error adding level 3 node: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Turns DBNull into "" and converts any other value to String.
    ''' </summary>
    Private Function NullB(ByVal varA As Object) As String
        If IsDBNull(varA) Then
            NullB = ""
        Else
            NullB = CType(varA, String)
        End If
    End Function


    Private Sub OutputTheNode(ByVal N1 As UltraTreeNode, ByVal l_strWhoDate As String, ByVal v_intProductGroupID As Integer)
        Dim l_strCode As String
        Dim l_dblQty As Double
        Dim NX1 As UltraTreeNode
        Dim l_strProdType As String = ""
        Dim l_strN1IDCol As String = ""

        ' In _qty layout, the code comes from the hidden cell and the quantity from the quantity
        ' cell. Otherwise the code comes from _codeCol and the quantity stays 0.
        If _qty Then
            l_strCode = N1.Cells(intCodeInvisCell).Value
            l_dblQty = Val(N1.Cells(intQtyCell).Value)
        Else
            l_strCode = N1.Cells(_codeCol).Value
        End If
        ' Under isBriraLin, the parent node text is uppercased and used as the product type for
        ' the bottle totals in OutputNodeValues.
        If Program.isBriraLin And l_dblQty > 0.0 Then
            NX1 = N1.Parent()
            l_strProdType = NX1.Text.ToUpper()
        End If

        ' If reading the ID cell fails, l_strN1IDCol is left "".
        If N1.Cells.Count >= _IDCol Then
            On Error Resume Next
            l_strN1IDCol = N1.Cells(_IDCol).Value
            On Error GoTo 0
        End If
        ' ActivityPO handles the node here and returns early, so OutputNodeValues is never
        ' reached. Child quantities are mapped by LineID, the print sequence is read fresh for
        ' each node, and the first letter of ActivityOrPO ("A" for Activities) chooses which
        ' source to copy into activity RecIDIn.
        If AddWhat = "ActivityPO" Then
            Dim ht As New Hashtable
            If m_blnL3 Then
                For Each N3 As UltraTreeNode In N1.Nodes
                    ht.Add(N3.Cells("LineID").Text, N3.Cells("New Qty").Text)
                Next
            End If
            Dim lastOrder As Integer
            lastOrder = SWResults.GetLastPrintSequence("Results_ActivitiesProducts", "ActivityID", RecIDIn)
            If Strings.Left(N1.Cells("ActivityOrPO").Text, 1) = "A" Then
                SWResults.AddActivityProductsToActivity(CInt(Val(N1.Cells("ID").Text)), RecIDIn, ht, AddedCount, lastOrder)
            Else
                SWResults.AddPurchaseOrderLineItemsToActivity(CInt(Val(N1.Cells("ID").Text)), RecIDIn, ht, AddedCount, lastOrder)
            End If
            Exit Sub
        End If
        OutputNodeValues(l_strWhoDate, l_dblQty, l_strCode, l_strProdType, l_strN1IDCol, v_intProductGroupID)
    End Sub

    ''' <summary>
    ''' Dispatches on AddWhat: detail lines for documents, an ID/quantity string for conversions,
    ''' and otherwise a contact-category insert. Every path ends by adding one to AddedCount.
    ''' </summary>
    Public Sub OutputNodeValues(ByVal l_strWhoDate As String, ByVal l_dblQty As Double, ByVal l_strCode As String, ByVal l_strProdType As String, ByVal l_strN1IDCol As String, ByVal v_intProductGroupID As Integer)
        If AddWhat = "Invoice" Then
            SWResults.AddDetailLineItemToInvoice(l_strCode, RecID, l_dblQty, Now(), False, "", "*/", -0.125, "*/", v_intProductGroupID)
            ' isBriraLin keeps running totals. Types starting with REMEDY or GOLDEN also add to
            ' the bottle product and quantity counts.
            If Program.isBriraLin And l_dblQty > 0.0 Then
                TotalQtyCount = CSng(TotalQtyCount + l_dblQty)
                If Strings.Left(l_strProdType, 6) = "REMEDY" Or Strings.Left(l_strProdType, 6) = "GOLDEN" Then
                    BottleProductCount += 1
                    BottleQtyCount = CSng(BottleQtyCount + l_dblQty)
                End If
            End If

        ElseIf AddWhat = "Quote" Then
            SWResults.AddDetailLineItemToQuote(l_strCode, RecID, l_dblQty, "Quote", 0, "*/", -0.125, "*/", v_intProductGroupID)
        ElseIf AddWhat = "ActivityProd" Then
            ' ActivityProd passes the number in txtVendorID and product group 0 instead of
            ' v_intProductGroupID.
            SWResults.AddDetailLineItemToQuote(l_strCode, RecID, l_dblQty, "ActivitiesProduct", CInt(Val(txtVendorID.Text)), "*/", -0.125, "*/", 0)
        ElseIf AddWhat = "SalesOrder" Or AddWhat = "PurchaseOrder" Then
            SWResults.AddDetailLineItemToQuote(l_strCode, RecID, l_dblQty, AddWhat, 0, "*/", -0.125, "*/", v_intProductGroupID)
        ElseIf Strings.Left(AddWhat, 4) = "SOto" Or (m_blnListCodes) Or (AddWhat = "QtoAny") Then
            SOIdQty = SOIdQty & l_strN1IDCol & Chr(255)
            If _qty Then
                SOIdQty = SOIdQty & Trim(Str(l_dblQty)) & Chr(255)
            End If

        Else
            Dim l_lngNewContactCategoryID As Long
            Dim l_strSQL As String
            Dim l_strSQL1 As String
            ' Gets a new CategoryID from the sequence table before the insert. l_strWhoDate must
            ' start with a comma and supply the four audit values: AddedBy, UpdatedBy, AddedOn and
            ' UpdatedOn. For example, "101, 7, 'VIP'" is followed by that text.
            l_lngNewContactCategoryID = SWUtilities.NewSeqID(Program.CommonDB, "RESULTS_CONTACTCATEGORIES", "CATEGORYID", "SeqNumbers", "RESULTS_CONTACTCATEGORIES", True)
            l_strSQL = "INSERT INTO RESULTS_CONTACTCATEGORIES ("
            l_strSQL = l_strSQL & "CategoryID, ContactID, CategoryCode, AddedBy, UpdatedBy, AddedOn, UpdatedOn) "
            l_strSQL = l_strSQL & " VALUES ("
            l_strSQL1 = l_lngNewContactCategoryID & ", " & RecID & ", " & WinAPIUtilities.SQLString(l_strCode)
            l_strSQL1 = l_strSQL1 & l_strWhoDate
            l_strSQL = l_strSQL & l_strSQL1 & ")"
            Program.CommonDB.ExecuteSQL(l_strSQL)

        End If
        ' The count goes up for every branch, including the SOIdQty case where nothing is written.
        AddedCount = AddedCount + 1

    End Sub


End Class
