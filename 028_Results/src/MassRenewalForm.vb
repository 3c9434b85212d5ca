' Bills expiring contact category memberships in bulk and then pushes their expiration dates
' forward. Load contacts queries categories whose expiration falls between the start and cutoff
' dates and binds them to the checkbox grid ug2. Process creates one order header and one product
' line item per checked row and writes the invoice ID and amounts back into the grid. It then
' extends each checked row's expiration date. Print reports the span of invoice IDs found in the
' grid, and clicking a row's View cell opens that invoice. Every column index used below comes
' from SetupGrid, which Load runs first.
Option Strict Off
Option Explicit On

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MassRenewalForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set True by EnsureValidCell while it moves the active cell and shows an invoice, so the grid
    ''' event handler and the timer ignore events raised meanwhile.
    ''' </summary>
    Dim m_blnNoEvents As Boolean
    ''' <summary>
    ''' SetupGrid adds the columns and cmdLoadContacts fills the rows; the table is then bound to
    ''' ug2, so grid cells and table rows hold the same data.
    ''' </summary>
    Dim m_dataTable As New DataTable("ImportData")

    ''' <summary>
    ''' Column positions returned by NextColInfUG in SetupGrid; they stay 0 until Load has run.
    ''' Cells(0) is always the Select checkbox, which SetupGrid adds first.
    ''' </summary>
    Dim m_intAmountCol As Integer
    Dim m_intBillRateCol As Integer
    Dim m_intCategoryIDCol As Integer
    Dim m_intContactIDcol As Integer
    Dim m_intDisplayNameCol As Integer
    Dim m_intInvoiceIDcol As Integer
    Dim m_intProductCodeCol As Integer
    Dim m_intTaxCol As Integer
    Dim m_intExpDateCol As Integer

    Private Sub cmdAllSelect_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdAllSelect.Click
        SelectAllUG(ug2, "y")
    End Sub

    Private Sub cmdAllUnselect_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdAllUnselect.Click
        SelectAllUG(ug2, "n")
    End Sub

    Private Sub cmdDebug_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdDebug.Click
    End Sub

    Private Sub cmdExit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the grid with the renewal candidates and enables selection and processing. Print stays
    ''' disabled until Process has produced invoice IDs.
    ''' </summary>
    Private Sub cmdLoadContacts_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdLoadContacts.Click
        Dim Cont_Arry As CommonDBLayer.Arrayset = Nothing
        Dim lngCount As Integer = 1

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Lets the wait cursor paint before the query blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()


        'get the contacts to select
        GetContactsToSelect(Cont_Arry)

        ' GetContactsToSelect leaves the arrayset as Nothing when its query fails, after it has
        ' shown its own message.
        If Cont_Arry Is Nothing Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        If Cont_Arry.EOF Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MyDoEvents()
            MsgBox("No Contacts to invoice based on the specified Expiration date Range.", MsgBoxStyle.Information)
            Exit Sub
        End If

        ArraySetIntoDataTableIntoUltraGrid(Cont_Arry, m_dataTable, ug2)

        ug2.DataSource = m_dataTable

        cmdAllSelect.Enabled = True
        cmdAllUnselect.Enabled = True
        cmdProcess.Enabled = True
        cmdPrint.Enabled = False
        cmdEMail.Enabled = False
        cmdEMail.Visible = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        MyDoEvents()

    End Sub
    Private Sub cmdPrint_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdPrint.Click
        PrintInvoices()
    End Sub
    Private Sub cmdProcess_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdProcess.Click
        HourGlassCursor(Me)
        System.Windows.Forms.Application.DoEvents()

        Call DoMassRenewal()
        ' Runs after invoicing and covers every row still checked. DoMassRenewal unchecks any row
        ' whose invoice could not be created, since this looks only at the Select cell.
        Call ExtendExpirationDates()

        NormalCursor(Me)
        MsgBox("Invoices have been generated for the Selected Records and the Expiration Dates of the Selected records have been Extended, as per the Contact Groups setup.")
        cmdPrint.Enabled = True

    End Sub
    ''' <summary>
    ''' Takes the next InvoiceID from the sequence table and reads contact defaults from R_objSW,
    ''' which DefaultOrders must already have filled. It inserts one Results_Orders row dated from
    ''' dtmInvoiceDate and returns the new ID, or 0 after showing a message if the insert fails.
    ''' </summary>
    Public Function CreateOrderHeader(ByRef R_objSW As TorviLin.clsSW) As Integer

        Dim lngInvoiceID As Integer
        Dim lngDefaultBillToID As Integer
        Dim lngDefaultShipToID As Integer
        Dim lngSeq As Integer

        Dim fldlstAdd As String
        Dim fldlstVals As String
        Dim strAdd As String
        Dim strSalesRep As String
        lngSeq = NewSeqID(CommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders")
        lngInvoiceID = lngSeq

        lngDefaultShipToID = R_objSW.Fields("ShipToAssociateID").Value
        lngDefaultBillToID = R_objSW.Fields("BillToAssociateID").Value
        strSalesRep = R_objSW.Fields("SalesRep").value

        fldlstAdd = "InvoiceID, ContactID, DiscountRate, TaxRate, BillToAssociateID, ShipToAssociateID, Term, SalesRep, InvoiceDate, AddedBy, AddedOn, UpdatedBy, UpdatedOn "
        fldlstVals = CStr(lngSeq) & "," & R_objSW.Fields("ContactID").value & "," & R_objSW.Fields("discountrate").value & "," & R_objSW.Fields("TaxRate").value & "," & lngDefaultBillToID & "," & lngDefaultShipToID & ", " & SQLString(R_objSW.Fields("Term").value) & "," & SQLString(strSalesRep) & "," & SQLDate(Sys.DB_Type, dtmInvoiceDate.Text) & "," & SQLString(Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now(), Now()) & "," & SQLString(Security.ProperUserID) & "," & SQLDate(Sys.DB_Type, Now(), Now())

        ' The Access branch uses a FROM-less INSERT ... SELECT and the other engines use INSERT
        ' ... VALUES; both take the same value list.
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            strAdd = "INSERT INTO Results_Orders (" & fldlstAdd & ") SELECT " & fldlstVals & ";"
        Else
            strAdd = "INSERT INTO Results_Orders (" & fldlstAdd & ") VALUES (" & fldlstVals & ")"
        End If

        ' Only the insert is guarded here. An error in the field reads above has no local handler,
        ' so it goes to the caller's handler.
        On Error GoTo AddFailed
        CommonDB.ExecuteSQL(strAdd)
        On Error GoTo 0

        Return lngInvoiceID
' Reached only by the error jump, because the Return above ends the normal path.
AddFailed:
        lngInvoiceID = 0
        MsgBox("Failed Invoice add " & Err.Number & " " & ErrorToString() & Chr(13) & strAdd)

        Return 0
    End Function
    ''' <summary>
    ''' Walks the grid from top to bottom and invoices each checked row. Because rows are taken in
    ''' grid order, invoice IDs rise down the grid, which PrintInvoices relies on. Each row gets a
    ''' fresh clsSW holding only ContactID, then defaults, header, line item, and the
    ''' BilledInvoiceID link on its category.
    ''' </summary>
    Private Sub DoMassRenewal()
        Dim lngRow As Integer
        Dim vntContactID As Object

        Dim lngInvoiceID As Integer
        Dim objSW As TorviLin.clsSW
        Dim Ocurr_Arry As CommonDBLayer.Arrayset = Nothing
        Dim strSQL As String
        Dim lngCatID As Integer

        Dim lngRowCol As Integer
        Dim strCode As String

        On Error GoTo MassRenewalError

        For lngRow = 0 To ug2.Rows.Count - 1
            lngRowCol = 0
            If CBool(ug2.Rows(lngRow).Cells(0).Value) Then 'if it is a renewal/contact to invoice

                lngRowCol = m_intContactIDcol
                ' Val turns the string cell into a number; a blank cell gives 0.
                vntContactID = Val(ug2.Rows(lngRow).Cells(m_intContactIDcol).Value)

                objSW = New TorviLin.clsSW
                Call AddSWField(objSW, vntContactID, "ContactID")
                Call DefaultOrders(objSW, True, Ocurr_Arry)

                lngInvoiceID = CreateOrderHeader(objSW)

                ' Zero means the header insert failed. The row is skipped with a message, gets
                ' no line item, link or invoice columns, and is unchecked.
                If lngInvoiceID > 0 Then
                    lngCatID = NullZ(ug2.Rows(lngRow).Cells(m_intCategoryIDCol).Value)
                    strCode = Trim(CStr(ug2.Rows(lngRow).Cells(m_intProductCodeCol).Value))
                    ' Bills the row's Bill To Product at quantity 1 on the invoice date entered on
                    ' the form.
                    Call AddDetailLineItemToInvoice(strCode, lngInvoiceID, 1, dtmInvoiceDate.Value, True, "", "*/", -0.125, "*/")
                    ' Records which invoice billed this category, so a later load shows that ID in
                    ' the Inv. ID column.
                    strSQL = "UPDATE Results_ContactCategories SET BilledInvoiceID = " & lngInvoiceID & " WHERE CategoryID = " & lngCatID
                    CommonDB.ExecuteSQL(strSQL)

                    Call PutInvoiceAmountsOntoGrid(lngRow, lngInvoiceID)
                    lngRowCol = m_intInvoiceIDcol
                    ' The View column sits at InvID + 1 because SetupGrid adds it right after
                    ' InvID. Reordering those two calls would put the image in the wrong cell.
                    ug2.Rows(lngRow).Cells(m_intInvoiceIDcol + 1).Value = picView.Image
                Else
                    MsgBox("The Renewal Invoice for " & ug2.Rows(lngRow).Cells(m_intDisplayNameCol).Value & " could not be created and will be skipped.")
                    ug2.Rows(lngRow).Cells(0).Value = False
                End If
                objSW = Nothing
            End If
        Next lngRow
        Exit Sub
MassRenewalError:
        MsgBox("Error Invoicing contacts during Mass Renewal: " & Err.Number & " " & Erl() & Chr(13) & ErrorToString())
        ' Resume Next carries on at the statement after the failing one, so one bad row does not
        ' stop the rest of the batch.
        Resume Next
    End Sub

    ''' <summary>
    ''' Acts only when the active cell is in the View column and the row has an invoice ID. It moves
    ''' the active cell one column right, so the View cell is no longer active, then opens the
    ''' invoice modally. m_blnNoEvents keeps both steps from re-entering the grid handlers.
    ''' </summary>
    Private Sub EnsureValidCell(v_blnToggleCheckbox As Boolean)
        Dim lngInvSel As Integer
        Dim lngRow As Integer
        Dim lngCol As Integer

        With ug2
            If ug2.Rows.Count = 0 Then Exit Sub
            If .ActiveCell Is Nothing Then Exit Sub

            lngRow = ug2.ActiveRow.Index
            lngCol = .ActiveCell.Column.Index

            lngInvSel = NullZ(ug2.Rows(lngRow).Cells("InvID").Value)
            If lngCol = .DisplayLayout.Bands(0).Columns("ViewInv").Index And lngInvSel > 0 Then
                m_blnNoEvents = True
                ug2.ActiveCell = ug2.Rows(lngRow).Cells(lngCol + 1)
                ShowInvoice(lngInvSel)
                Call MyDoEvents()
                m_blnNoEvents = False
            End If
        End With

    End Sub

    ''' <summary>
    ''' Selects categories whose expiration lies strictly between the start and cutoff dates. With
    ''' Load's defaults, that covers from one year back to tomorrow. The fields are listed in the
    ''' same order as the columns SetupGrid creates, from the Select flag through BilledInvoiceID
    ''' for Inv. ID. SelectRec is constant true, so every loaded row starts checked.
    ''' </summary>
    Private Sub GetContactsToSelect(ByRef r_ContArry As CommonDBLayer.Arrayset)
        Dim strSQL As String
        On Error GoTo Failed

        strSQL = "SELECT True as SelectRec, Results_ContactCategories.ContactID, Results_Contacts.ContactType, Results_Contacts.DisplayName, Results_Contacts.AddressLine1, Results_Contacts.CITY, Results_ContactCategories.CategoryCode, Results_Products.PRICE, Results_ContactCategories.EffectiveDate, Results_ContactCategories.ExpirationDate, Results_ContactCategories.Remarks, Results_Products.PRODUCTCODE, Results_Products.ProductDescription, Results_ContactCategories.CategoryID, Results_ContactCategories.BilledInvoiceID " _
        & " FROM (Results_ContactCategories INNER JOIN Results_Contacts ON Results_ContactCategories.ContactID = Results_Contacts.CONTACTID) INNER JOIN (Lookup_ContactCategoryCodes INNER JOIN Results_Products ON Lookup_ContactCategoryCodes.ProductCode = Results_Products.PRODUCTCODE) ON Results_ContactCategories.CategoryCode = Lookup_ContactCategoryCodes.Code" _
        & " WHERE  " _
        & " Results_ContactCategories.ExpirationDate > " & SQLDate(Sys.DB_Type, dtmStartDate.Text) & " And  " _
        & " Results_ContactCategories.ExpirationDate < " & SQLDate(Sys.DB_Type, dtmCutoffDate.Text) & "  " _
        & " ORDER BY Results_Contacts.DisplayName "

        If Sys.DB_Type <> ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            ' The spaces around True restrict the replace to the literal; other engines get a bit
            ' cast, since the bare word is not valid there.
            strSQL = Replace(strSQL, " True ", " cast('TRUE' as bit) ")
        End If
        CommonDB.OpenArraySet(strSQL, r_ContArry)

        Exit Sub
Failed:
        MsgBox("You are probably missing a field (ExtendExpiration?): " & Err.Description & vbCrLf & strSQL)
        ' If OpenArraySet fails, Resume Next lands on Exit Sub, leaving r_ContArry as the caller
        ' passed it in.
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns InvoiceAmount and puts TaxAmount in r_curInvoiceTax from the first result row. With
    ''' no row or a failed query, it returns 0 and leaves r_curInvoiceTax unchanged.
    ''' </summary>
    Public Function GetInvoiceTotal(l_lngInvoiceID As Integer, ByRef r_curInvoiceTax As Decimal) As Decimal

        Dim strSQL As String
        Dim vntSQLOut As Object
        vntSQLOut = Nothing
        strSQL = "Select InvoiceAmount, TaxAmount from Results_Orders "
        strSQL = strSQL & "Where InvoiceID = " & l_lngInvoiceID

        If CommonDB.OpenSQL(strSQL, vntSQLOut) Then
            If IsArray(vntSQLOut) Then
                GetInvoiceTotal = Val(vntSQLOut(0, 0))
                r_curInvoiceTax = Val(vntSQLOut(0, 1))
            End If
        End If

    End Function
    Private Sub MassRenewalForm_FormClosed(eventSender As System.Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub MassRenewalForm_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ResultsHelp(Me)
    End Sub

    Private Sub MassRenewalForm_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load
        Dim lngLenSplashImage As Integer
        Dim blnImgError As Boolean

        ' SetupGrid must run before any other handler, since it fills the column index fields and
        ' the m_dataTable schema.
        SetupGrid()
        cmdProcess.Enabled = False
        cmdPrint.Enabled = False

        blnImgError = False

        On Error GoTo ImageLoadError
        lngLenSplashImage = Len(Trim(Sys.Configuration.SplashImageFile))
        On Error GoTo 0
        ' OADate values count days, so -365 and +1 shift by days. Run on the 10th, the cutoff is
        ' the 11th and the invoice date is the last day of that month.
        dtmStartDate.Value = System.DateTime.FromOADate(Now().ToOADate - 365)
        dtmCutoffDate.Value = System.DateTime.FromOADate(Now().ToOADate + 1)
        dtmInvoiceDate.Value = LastDayOfMonth(dtmCutoffDate.Value)

        Exit Sub
ImageLoadError:
        blnImgError = True
        Resume Next
    End Sub

    ''' <summary>
    ''' Takes the Inv. ID of the lowest and highest rows that have one and prints every invoice with
    ''' an ID in that inclusive range. This relies on IDs rising down the grid, as DoMassRenewal
    ''' assigns them.
    ''' </summary>
    Private Sub PrintInvoices()
        Dim lngLast As Integer
        Dim lngFirst As Integer
        Dim strFilter As String
        Dim lngIndex As Integer

        lngIndex = m_intInvoiceIDcol

        lngLast = ug2.Rows.Count - 1
        'Fast forward to the last invoice that was updated
        Do While Val(ug2.Rows(lngLast).Cells(m_intInvoiceIDcol).Value) = 0 And lngLast > 0
            lngLast = lngLast - 1
        Loop

        lngLast = Val(ug2.Rows(lngLast).Cells(m_intInvoiceIDcol).Value)
        If lngLast = 0 Then
            MsgBox("No invoices were completed")
            Exit Sub
        End If

        lngFirst = 0
        ' This forward scan needs no bound, because a nonzero ID was just found at or below the
        ' row where the backward scan stopped.
        Do While Val(ug2.Rows(lngFirst).Cells(m_intInvoiceIDcol).Value) = 0
            lngFirst = lngFirst + 1
        Loop
        lngFirst = Val(ug2.Rows(lngFirst).Cells(m_intInvoiceIDcol).Value)

        Using frmReport As New ReportsForm
            With frmReport
                .ReportModule = "ORDERS-INVOICES"
                strFilter = "{Results_Orders.InvoiceID} >= " & lngFirst & " AND {Results_Orders.InvoiceID} <= " & lngLast
                .DefaultFilterExpression = "(" & strFilter & ")"
                .CustomFilterExpression = ""
                .ReportFrom = "Results_Orders"
                .NoCriteriaMessage = True
                .ShowDialog(Me)
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Writes the invoice ID and the dollar-formatted total and tax into the row. The figures are
    ''' read back from Results_Orders, so they include whatever the line items produced.
    ''' </summary>
    Private Sub PutInvoiceAmountsOntoGrid(l_intRow As Integer, v_lngInvoiceID As Integer)
        Dim curSalesTax As Decimal
        Dim curTotalAmt As Decimal

        curTotalAmt = GetInvoiceTotal(v_lngInvoiceID, curSalesTax)
        ug2.Rows(l_intRow).Cells(m_intInvoiceIDcol).Value = v_lngInvoiceID
        ug2.Rows(l_intRow).Cells(m_intAmountCol).Value = VB6.Format(curTotalAmt, Sys.Configuration.GridsFormatDollars)
        ug2.Rows(l_intRow).Cells(m_intTaxCol).Value = VB6.Format(curSalesTax, Sys.Configuration.GridsFormatDollars)
    End Sub

    ''' <summary>
    ''' Each NextColInfUG call appends a column to both m_dataTable and ug2 and returns its index.
    ''' Keys "Select", "InvID" and "ViewInv" are looked up by name elsewhere, and the order must
    ''' match the query in GetContactsToSelect.
    ''' </summary>
    Private Sub SetupGrid()
        Dim sngWidth As Single

        sngWidth = 1.0#
        NextColInfUG(ug2, m_dataTable, GetType(Boolean), -1, 0.4, " ", "C", "", "Select")

        m_intContactIDcol = NextColInfUG(ug2, m_dataTable, GetType(String), 1, 0.7, "Cntct ID", "L", "")
        NextColInfUG(ug2, m_dataTable, GetType(String), 1, 0.9, "Cntct Type", "L", "")
        m_intDisplayNameCol = NextColInfUG(ug2, m_dataTable, GetType(String), 1, 2.5, "Display Name", "L", "")
        NextColInfUG(ug2, m_dataTable, GetType(String), 1, 1.3, "Address Line 1", "L", "")
        NextColInfUG(ug2, m_dataTable, GetType(String), 1, 0.9, "City", "L", "")

        NextColInfUG(ug2, m_dataTable, GetType(String), 1, 1.4, "Group/Category", "L", "")

        m_intBillRateCol = NextColInfUG(ug2, m_dataTable, GetType(String), 1, 0.9, "Bill Rate", "R", "$")

        NextColInfUG(ug2, m_dataTable, GetType(String), 1, 1, "Effective", "C", "d")
        m_intExpDateCol = NextColInfUG(ug2, m_dataTable, GetType(String), 1, 1, "Expiration", "C", "d") 'expiration date
        NextColInfUG(ug2, m_dataTable, GetType(String), 1, 1, "Remarks", "L", "")

        m_intProductCodeCol = NextColInfUG(ug2, m_dataTable, GetType(String), 1, 1.5, "Bill To Product", "L", "")
        NextColInfUG(ug2, m_dataTable, GetType(String), 1, 2, "Product Description", "L", "")
        m_intCategoryIDCol = NextColInfUG(ug2, m_dataTable, GetType(String), 1.0#, 0.5, "Cat ID", "L", "")

        m_intInvoiceIDcol = NextColInfUG(ug2, m_dataTable, GetType(String), 1.0#, 0.6, "Inv. ID", "L", "", "InvID")
        NextColInfUG(ug2, m_dataTable, GetType(Image), 1.0#, 0.8, "View", "L", "", "ViewInv")

        m_intAmountCol = NextColInfUG(ug2, m_dataTable, GetType(String), 1.0#, 1.2, "Inv. Amt", "R", "")
        m_intTaxCol = NextColInfUG(ug2, m_dataTable, GetType(String), 1.0#, 1, "Tax Amt", "R", "")

        'Build the layout
        NextColInfUG(ug2, m_dataTable, GetType(String), sngWidth, 0, "*Build*", "L")

        With ug2.DisplayLayout.Bands(0)

            ug2.DisplayLayout.BorderStyle = UIElementBorderStyle.Raised

            .HeaderVisible = False
            .ColHeadersVisible = True

        End With

        With ug2.DisplayLayout
            .Override.AllowColSwapping = AllowColSwapping.NotAllowed
            .Bands(0).Override.AllowColSwapping = AllowColSwapping.Default
            .Override.AllowColMoving = AllowColMoving.NotAllowed
            .Bands(0).Override.AllowColMoving = AllowColMoving.NotAllowed
            .Bands(0).Override.AllowGroupMoving = AllowGroupMoving.Default
            .Bands(0).Override.AllowGroupSwapping = AllowGroupSwapping.Default
            .Override.HeaderClickAction = HeaderClickAction.SortSingle

            MyDoEvents()
            .Override.CellClickAction = CellClickAction.CellSelect


            .Bands(0).Columns("Select").CellActivation = Activation.AllowEdit
            ' A single click toggles the checkbox rather than only selecting the cell.
            .Bands(0).Columns("Select").CellClickAction = CellClickAction.Edit


            ' View cells can be activated but not edited. Activating one is what lets
            ' EnsureValidCell react to the click.
            .Bands(0).Columns("ViewInv").CellActivation = Activation.ActivateOnly

        End With
    End Sub

    ''' <summary>
    ''' Opens the invoice editor modally, filtered to one InvoiceID; with no argument it uses the
    ''' active row's InvID. It then refreshes that row's amounts, since the invoice may have been
    ''' edited. It always reads ActiveRow, so callers need an active row.
    ''' </summary>
    Private Sub ShowInvoice(Optional r_lngInvoiceID As Integer = 0)
        Dim intRow As Integer
        Dim lngInvoiceID As Integer


        intRow = ug2.ActiveRow.Index
        If r_lngInvoiceID = 0 Then
            lngInvoiceID = ug2.ActiveRow.Cells("InvID").Value
        Else
            lngInvoiceID = r_lngInvoiceID
        End If

        Using frmD As New SWMainForm
            With frmD
                .CommonDB = CommonDB
                .RefCommonDB = RefCommonDB
                .TableNumber = 43
                .WhereClause = "Results_Orders.InvoiceID = " & lngInvoiceID
                .SysRowID = Nothing
                .FormOnly = True
                .Init()
                .ShowDialog(Me)
            End With
        End Using

        Call PutInvoiceAmountsOntoGrid(intRow, lngInvoiceID)


    End Sub
    ''' <summary>
    ''' One-shot deferral of EnsureValidCell. The timer turns itself off first, so each grid event
    ''' yields at most one call.
    ''' </summary>
    Private Sub tmrLVEvent_Tick(sender As Object, e As EventArgs) Handles tmrLVEvent.Tick
        Dim lngCol As Integer
        Dim lngRow As Integer

        On Error GoTo Failed
        tmrLVEvent.Enabled = False

        If m_blnNoEvents Then Exit Sub
        If ug2.Rows.Count = 0 Then Exit Sub
        If ug2.ActiveCell Is Nothing Then Exit Sub

        lngRow = ug2.ActiveRow.Index
        lngCol = ug2.ActiveCell.Column.Index

        TextBox1.Text = TextBox1.Text & "E" & lngCol
        EnsureValidCell(False)
        Exit Sub
Failed:
        MsgBox("Got error in timer: " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Shared by several grid events. A value above 100 in TextBox2 defers the check by that many
    ''' milliseconds through the timer; otherwise the check runs at once. TextBox1 receives a time
    ''' stamp on each event.
    ''' </summary>
    Private Sub ug2_AfterCellActivate(sender As Object, e As EventArgs) Handles ug2.AfterSelectChange, ug2.AfterCellUpdate, ug2.Click, ug2.ClickCell, ug2.CellChange

        If m_blnNoEvents Then Exit Sub
        TextBox1.Text = "c" & Format(Now(), "mm:ss ")
        If Val(TextBox2.Text) > 100 Then
            tmrLVEvent.Interval = CInt(TextBox2.Text)
            tmrLVEvent.Enabled = True
        Else
            EnsureValidCell(False)
        End If
    End Sub

    ''' <summary>
    ''' Extends dates without invoicing. Each run adds months again from the grid's current
    ''' expiration, so running it after Process extends those rows a second time.
    ''' </summary>
    Private Sub cmdExtendExpiration_Click(sender As Object, e As EventArgs) Handles cmdExtendExpiration.Click
        Call HourGlassCursor(Me)
        Call MyDoEvents()
        Call ExtendExpirationDates()
        Call NormalCursor(Me)
        MsgBox("The Expiration Dates of the Selected records have been Extended, as per the Contact Groups setup.")

    End Sub

    ''' <summary>
    ''' For each checked row, looks up the ExtendExpiration month count of its category code. It
    ''' adds that many months to the grid's expiration date and writes the result to the database
    ''' and to the grid. A count of 0 leaves the row unchanged.
    ''' </summary>
    Public Sub ExtendExpirationDates()

        Dim minLoop As Integer
        Dim minCat As Integer
        Dim mstrSQL As String
        Dim strSQL As String
        Dim rstocc As System.Data.DataSet = Nothing
        Dim lngNewMonths As Integer
        Dim dtmNewDate As Date
        mstrSQL = "SELECT Code, ExtendExpiration "
        mstrSQL = mstrSQL & "FROM Lookup_ContactCategoryCodes INNER JOIN Results_ContactCategories ON Lookup_ContactCategoryCodes.Code = Results_ContactCategories.CategoryCode "
        mstrSQL = mstrSQL & "WHERE Results_ContactCategories.CategoryID = "

        For minLoop = 0 To ug2.Rows.Count - 1
            If CBool(ug2.Rows(minLoop).Cells(0).Value) Then 'if it is a renewal/contact to invoice
                minCat = NullZ(ug2.Rows(minLoop).Cells(m_intCategoryIDCol).Value)
                strSQL = mstrSQL & minCat

                CommonDB.OpenDataSet(strSQL, rstocc, "hi")
                ' Only the first result row is read, since the lookup is by a single CategoryID.
                lngNewMonths = NullZ(rstocc.Tables(0).Rows(0).Item("ExtendExpiration"))
                If lngNewMonths <> 0 Then
                    dtmNewDate = CDate(ug2.Rows(minLoop).Cells(m_intExpDateCol).Value)
                    ' DateAdd clamps to month end: 31 January plus 1 month gives 28 or 29
                    ' February, and a negative count moves the date back.
                    dtmNewDate = DateAdd(Microsoft.VisualBasic.DateInterval.Month, lngNewMonths, dtmNewDate)

                    strSQL = "Update Results_ContactCategories SET "
                    strSQL = strSQL & " ExpirationDate = " & SQLDate(Sys.DB_Type, dtmNewDate)
                    strSQL = strSQL & " Where CategoryID = " & minCat
                    CommonDB.ExecuteSQL(strSQL)

                    ' The grid shows the new date, so a later run starts from it rather than from
                    ' the loaded value.
                    ug2.Rows(minLoop).Cells(m_intExpDateCol).Value = VB6.Format(dtmNewDate, Sys.Configuration.GridsFormatDate)
                End If

            End If
        Next minLoop

    End Sub
End Class
