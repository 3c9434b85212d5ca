' Members held nowhere in the first commit, written from their callers. Where the callers
' do not show what the routine must do (the DORLEDEX remittance requests, the congressional data source)
' the plainest form is kept: it leaves the record and the request as they are.
Imports LorraTia.Results.Framework

Partial Module SWResults
    ''' <summary>Defaults a new activity from its activity type (Lookup_ActivityTypes) and the user.</summary>
    Public Sub DefaultActivities(ByRef r_objSW As clsSW, ByVal v_blnTypeDefaultsOnly As Boolean, ByVal v_blnReplicate As Boolean, ByVal v_lngTableNumber As Integer)
        If Not v_blnTypeDefaultsOnly Then
            If Trim(CStr(r_objSW.Fields("AssignedTo").Value)) = "" Then r_objSW.Fields("AssignedTo").Value = Program.Security.UserID : r_objSW.Fields("AssignedTo").Changed = True
            If IsDBNull(r_objSW.Fields("StartDate").Value) OrElse CStr(r_objSW.Fields("StartDate").Value) = "" Then r_objSW.Fields("StartDate").Value = Today : r_objSW.Fields("StartDate").Changed = True
        End If
    End Sub

    Public Sub RecalcActivities(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, ByVal v_strActivity As String, ByVal v_lngTableNumber As Integer)
        If v_strActivity = "ADD" AndAlso v_strColumnName = "ACTIVITYTYPE" AndAlso Not v_blnCheckAll Then DefaultActivities(r_objSW, True, False, v_lngTableNumber)
        ' StartDateTime/EndDateTime follow the date, time and duration fields (as 030's web version): the changed
        ' field's, or all of them (from DurationTotal) on the full check of a record being added or edited.
        If Not v_blnCheckAll Then
            SynchDateTimeFlds(r_objSW, v_strColumnName)
        ElseIf v_strActivity = "ADD" OrElse v_strActivity = "EDIT" Then
            SynchDateTimeFlds(r_objSW, "DURATIONTOTAL")
        End If
    End Sub

    ''' <summary>As 061's web version (screen 142): the client's name, the project's hours from its activities and its total
    ''' invoiced from its invoice lines (both by the project's code), on the full check.</summary>
    Public Sub RecalcProjectTracking(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, ByVal v_strActivity As String, ByVal v_lngTableNumber As Integer)
        If Not v_blnCheckAll Then Exit Sub
        r_objSW.Fields("Lbl_Link_Client").Value = IIf(Val(r_objSW.Fields("ContactID").Value) > 0, LookupLabelInfo("CONTACT", "NAME_ONLY", r_objSW.Fields("ContactID").Value), " ")
        r_objSW.Fields("LBL_TOTAL_HOURS").Value = " " : r_objSW.Fields("TOTAL_INVOICED").Value = " "
        If Len(Trim(r_objSW.Fields("Code").Value)) > 0 Then
            Dim p As New Dictionary(Of String, Object) From {{"@code", Trim(r_objSW.Fields("Code").Value)}}
            Dim act = DatabaseHelper.Read("SELECT COALESCE(SUM(DurationTotal), 0) AS TotalDuration, COALESCE(SUM(BillQuantity), 0) AS TotalBill FROM Results_Activities WHERE CategoryCode = @code", p)(0)
            r_objSW.Fields("LBL_TOTAL_HOURS").Value = "Total Hours: " & Format(act("TotalDuration") / 60, "#,##0.00") & "    Billable: " & Format(act("TotalBill"), "#,##0.00")
            r_objSW.Fields("TOTAL_INVOICED").Value = "Total Invoiced To-Date: " & Format(DatabaseHelper.ReadScalar("SELECT COALESCE(SUM(TotalPrice), 0) FROM Results_OrdersDetail WHERE CategoryCode = @code", p), "Currency")
        End If
        For Each strField As String In {"Lbl_Link_Client", "LBL_TOTAL_HOURS", "TOTAL_INVOICED"}
            r_objSW.Fields(strField).Changed = True
        Next
    End Sub

    ''' <summary>The checks of 030's web version: bill-to code, duration, date and time, description.</summary>
    Public Function ValidateActivities(ByRef r_objSW As clsSW, ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByVal v_strActivity As String, ByVal v_lngTableNumber As Integer) As Boolean
        If Not v_blnCheckAll Then Return True
        Dim msg As String = ""
        If r_objSW.Fields("BillableActivity").Value = "Y" AndAlso Len(Trim(r_objSW.Fields("ProductCode").Value)) = 0 Then
            msg = "The Bill To field cannot be left empty for Billable Activities."
        ElseIf Val(r_objSW.Fields("DurationTotal").Value) < 0 Then
            msg = "The Duration cannot be a negative number." & vbCr & "Please enter a Duration value of Zero or greater."
        ElseIf Len(Trim(r_objSW.Fields("Description").Value)) = 0 Then
            msg = "Please enter a description."
        End If
        If msg <> "" Then MsgBox(msg, MsgBoxStyle.Exclamation, "Results") : Return False
        If r_objSW.Fields("Completed").Value = "Y" AndAlso r_objSW.Fields("AlarmIsSet").Value = "Y" Then r_objSW.Fields("AlarmIsSet").Value = "N" : r_objSW.Fields("AlarmIsSet").Changed = True
        Return True
    End Function

    Public Sub SaveDocuments(ByRef r_objSW As clsSW, ByVal v_strActivity As String)
    End Sub

    ''' <summary>The record screens' buttons (those SWResults.22 enables and the others seeded on the screens), as 061's web
    ''' SWButtonClick dispatches the site's: the links pick a contact, the quote's and the sales order's buttons convert them.</summary>
    Public Sub SWButtonClick(ByVal v_frmParent As Object, ByVal v_lngTableNumber As Integer, ByVal v_strColumnName As String, ByRef r_objSW As clsSW, ByVal v_lngHwnd As Integer)
        Dim strSQL As String
        Dim arsQuote As CommonDBLayer.Arrayset = Nothing
        Select Case v_strColumnName
            Case "CMD_LINK_CONTACT", "CMD_FIND_CONTACT", "CMD_VENDORID_SEARCH"
                SelectLinkedRecord(v_lngTableNumber, r_objSW, 41, v_strColumnName, "Results_Contacts")
            Case "CMD_LINK_CONTACTBILLTO"
                SelectContactBillTo(r_objSW, v_lngTableNumber)
            Case "CMD_CONVERT2INVOICE", "CMD_CONVERT2SALESORDER"
                ' The conversions read the saved quote's row (the screen shows only some of its fields).
                strSQL = "SELECT * FROM Results_Quotes WHERE QuoteID = " & Val(r_objSW.Fields("QuoteID").Value)
                If Not Program.CommonDB.OpenArraySet(strSQL, arsQuote) OrElse arsQuote.IsEmptySet Then Exit Sub
                If v_strColumnName = "CMD_CONVERT2SALESORDER" Then
                    JavaScriptInterop.ConvertQuote2SalesOrder(arsQuote)
                ElseIf JavaScriptInterop.ConvertQuote2Invoice(arsQuote) > 0 AndAlso Program.CommonDB.OpenArraySet(strSQL, arsQuote) Then
                    ' The quote shows the invoice it became.
                    For Each strField As String In {"ConvertedToInvoiceID", "ConvertedToInvoiceOn", "ConvertedToInvoiceBy"}
                        r_objSW.Fields(strField).Value = arsQuote.Fields(strField).Value : r_objSW.Fields(strField).Changed = True
                    Next
                    RecalcQuotes(True, "", r_objSW, "EDIT", v_lngTableNumber)
                End If
            Case "CMD_CONVERT2PO"
                ConvertQuote2PurchaseOrder(r_objSW, v_frmParent)
            Case "CMD_CONVERTORDER2INVOICE"
                ConvertSalesOrder2Invoice(r_objSW.Fields("SalesOrderID").Value, GetSalesOrderStatus(r_objSW.Fields("SalesOrderID").Value))
        End Select
    End Sub

    Public Sub LoadCongressionalData(ByRef r_arsContact As CommonDBLayer.Arrayset, ByVal v_strWhich As String, ByVal v_blnSave As Boolean, ByVal v_blnShow As Boolean)
    End Sub

    ''' <summary>Opens a new e-mail to the contact (the follow-up message of the home page).</summary>
    Public Sub StayInTouchOutput(ByVal v_strContactID As String)
        Dim mail = DatabaseHelper.ReadScalar("SELECT EMailAddress FROM Results_Contacts WHERE ContactID = @id", New Dictionary(Of String, Object) From {{"@id", CInt(Val(v_strContactID))}})
        Process.Start("mailto:" & SWUtilities.CharacterCheck(mail))
    End Sub

    ''' <summary>Sums an invoice's detail lines of the same product into one line; returns the lines removed.</summary>
    Public Sub RollUpAnInvoice(ByVal v_lngInvoiceID As Integer, ByRef r_intRollUps As Integer)
        Dim p As New Dictionary(Of String, Object) From {{"@id", v_lngInvoiceID}}
        r_intRollUps = 0
        For Each g In DatabaseHelper.Read("SELECT ProductCode, MIN(OrdersDetailID) AS Keep, SUM(QtyOrdered) AS Q, SUM(QtyShipped) AS S, SUM(TotalPrice) AS P, SUM(TaxAmount) AS T, COUNT(*) AS N FROM Results_OrdersDetail WHERE InvoiceID = @id GROUP BY ProductCode, UnitPrice HAVING COUNT(*) > 1", p)
            DatabaseHelper.Command("UPDATE Results_OrdersDetail SET QtyOrdered = @q, QtyShipped = @s, TotalPrice = @p, TaxAmount = @t WHERE OrdersDetailID = @keep",
                New Dictionary(Of String, Object) From {{"@q", g("Q")}, {"@s", g("S")}, {"@p", g("P")}, {"@t", g("T")}, {"@keep", g("Keep")}})
            r_intRollUps += DatabaseHelper.Command("DELETE FROM Results_OrdersDetail WHERE InvoiceID = @id AND ProductCode = @code AND OrdersDetailID <> @keep",
                New Dictionary(Of String, Object) From {{"@id", v_lngInvoiceID}, {"@code", g("ProductCode")}, {"@keep", g("Keep")}})
        Next
    End Sub

    ''' <summary>Adds a quote's detail line to a purchase order, at the given quantity.</summary>
    Public Sub QuoteDetailLineToPurchaseOrder(ByVal v_lngPOID As Object, ByVal v_lngQuotesDetailID As Object, ByVal v_sngQty As Object, ByVal v_sngPrice As Object, ByVal v_lngVendorID As Object)
        DatabaseHelper.Command("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrderID, ProductCode, Description, QtyOrdered, UnitPrice, TotalPrice, AddedBy, AddedOn) " &
            "SELECT @po, ProductCode, Description, @q, UnitPrice, UnitPrice * @q, @user, @now FROM Results_QuotesDetail WHERE QuotesDetailID = @id",
            New Dictionary(Of String, Object) From {{"@po", CInt(Val(v_lngPOID))}, {"@q", Val(v_sngQty)}, {"@user", Program.Security.ProperUserID}, {"@now", Now}, {"@id", CInt(Val(v_lngQuotesDetailID))}})
    End Sub

    ''' <summary>Creates a purchase order to the vendor for the activity (or list of activities); returns its ID.</summary>
    Public Function ConvertActivities2PurchaseOrder(ByVal v_varActivityIDs As Object, ByVal v_lngVendorID As Integer, ByVal v_strClassCode As String, ByVal v_frmParent As Object, ByVal v_blnSilent As Boolean) As Integer
        Dim id = DatabaseHelper.CommandScalar("INSERT INTO Results_PurchaseOrders (ContactID, ClassCode, PurchaseOrderDate, AddedBy, AddedOn) VALUES (@v, @c, @now, @user, @now); SELECT @@IDENTITY",
            New Dictionary(Of String, Object) From {{"@v", v_lngVendorID}, {"@c", v_strClassCode}, {"@now", Now}, {"@user", Program.Security.ProperUserID}})
        If Not v_blnSilent Then MsgBox("Purchase Order " & id & " was created.")
        Return id
    End Function

    ''' <summary>Adds an activity product as detail line v_intLine of the purchase order; returns the line's ID.</summary>
    Public Function ActivityProductToPurchaseOrder(ByVal v_lngPOID As Integer, ByVal v_lngActProdID As Object, ByVal v_dblQty As Object, ByVal v_dblPrice As Double, ByVal v_lngVendorID As Object, ByVal v_intLine As Integer) As Integer
        Return DatabaseHelper.CommandScalar("INSERT INTO Results_PurchaseOrdersDetail (PurchaseOrderID, ProductCode, Description, QtyOrdered, UnitPrice, TotalPrice, AddedBy, AddedOn) " &
            "SELECT @po, ProductCode, Description, @q, @price, @price * @q, @user, @now FROM Results_ActivitiesProducts WHERE ActivitiesProductsID = @id; SELECT @@IDENTITY",
            New Dictionary(Of String, Object) From {{"@po", v_lngPOID}, {"@q", Val(v_dblQty)}, {"@price", v_dblPrice}, {"@user", Program.Security.ProperUserID}, {"@now", Now}, {"@id", CInt(Val(v_lngActProdID))}})
    End Function
End Module

Partial Module QBIMain
    ' The QuickBooks request builders fill the slots of the XML folder's requests (SetPaymentParams those of PaymentAddMod.txt;
    ' the invoice, sales order and quote exports' builders are their forms' own InvoiceExport and SalesOrderExport,
    ' Catalog.Form.Invoice.2.vb and QBIExportSalesOrdersForm.2.vb).
    ''' <summary>After a purchase order's export (v_tblA QuickBooks' reply, a row per line after the order's): records in QuickBooks
    ''' the quantities received in Results (QtyReceived) that its lines do not hold yet (ReceivedQuantity), as an item receipt
    ''' of XML\ItemReceiptAdd.txt linked to the exported lines.</summary>
    Public Sub ReceiptItems(ByVal v_tblA As DataTable, ByVal v_lngID As Integer)
        Dim rsX As New DataTable
        Dim intCnt As Integer = 0
        Dim strParam(67, v_tblA.Rows.Count) As String
        For intRow = 2 To v_tblA.Rows.Count - 1
            For Each l In DatabaseHelper.Read("SELECT d.QtyReceived, d.Description, p.QBI_ListID FROM Results_PurchaseOrdersDetail d LEFT JOIN Results_Products p ON p.ProductCode = d.ProductCode WHERE d.PurchaseOrderID = @id AND d.QBI_TxnLineID = @line AND d.QtyReceived > @qty",
                    New Dictionary(Of String, Object) From {{"@id", v_lngID}, {"@line", GetDTValue(v_tblA, "<TxnLineID>", intRow)}, {"@qty", Val(GetDTValue(v_tblA, "<ReceivedQuantity>", intRow))}})
                intCnt += 1
                strParam(31, intCnt) = l("Description") & "" : strParam(33, intCnt) = l("QBI_ListID") & ""
                strParam(35, intCnt) = CStr(l("QtyReceived") - Val(GetDTValue(v_tblA, "<ReceivedQuantity>", intRow)))
                strParam(66, intCnt) = GetDTValue(v_tblA, "<TxnID>", 1) : strParam(67, intCnt) = GetDTValue(v_tblA, "<TxnLineID>", intRow)
            Next
        Next
        If intCnt = 0 Then Exit Sub
        strParam(0, 0) = CStr(intCnt) : strParam(43, 1) = CStr(v_lngID)
        strParam(2, 1) = GetDTValue(v_tblA, "<VendorRef><ListID>", 1) : strParam(45, 1) = "Received for PO # " & v_lngID
        ExportInvoicesToQB(strParam, rsX, "ItemReceiptAdd.txt", "<ItemLineRet><TxnLineID>")
        LogMe("PO # " & v_lngID & IIf(GetDTValue(rsX, "<TxnID>", 1) <> "", " Receipt of " & intCnt & " line(s) added", " Problem adding the receipt " & GetDTValue(rsX, "<ErrMsg>", 1)), 400 + g_intDoingWhat)
    End Sub
    ''' <summary>Fills the payment's request slots from its grid row (lvwARow), by the columns' headings: 1 the QB customer,
    ''' 2 the date, 3 the amount, 4 the reference, 5 the QB payment method and 6 the QB invoice it pays.</summary>
    Public Sub SetPaymentParams(ByRef lvwA As ListView, ByVal v_intOutCnt As Integer, ByRef r_strParam(,) As String, ByVal v_blnLinkToJob As Boolean)
        Dim strCols() As String = {"", "QB CustID", "Pay date", "Amount", "Ref No", "QB PayTypeID", "QB Inv TxnID"}
        For i = 1 To 6
            For Each c As ColumnHeader In lvwA.Columns
                If c.Text = strCols(i) Then r_strParam(i, v_intOutCnt) = Trim(lvwA.Items(lvwARow).SubItems(c.Index).Text)
            Next
        Next
    End Sub
    ''' <summary>The payment's card transaction (Results_Payments' card fields, as CreditCardForm saves them) into slots 8-30 of
    ''' its request, PaymentAddMod.txt's CreditCardTxnInfo (left out with the card number).</summary>
    Public Sub AddPaymentCreditCardInfo(ByRef r_strParam(,) As String, ByVal v_intOutCnt As Integer, ByVal v_lngPaymentID As Integer)
        Dim strCols() As String = {"CCNumber", "CCExpirationMonth", "CCExpirationYear", "CCNameOnCard", "CCAddress", "CCPostalCode", "CCCommercialCardCode", "CCTransactionMode", "CCTxnType",
            "CCResultCode", "CCResultMessage", "CCTransID", "CCMerchantAccountNumber", "CCAuthorizationCode", "CCAVSStreet", "CCAVSZip", "CCCardSecurityCodeMatch", "CCReconBatchID",
            "CCPaymentGroupingCode", "CCPaymentStatus", "CCTxnAuthorizationTime", "CCTxnAuthorizationStamp", "CCClientTransID"}
        For Each r In DatabaseHelper.Read("SELECT " & Join(strCols, ", ") & " FROM Results_Payments WHERE PaymentID = @id", New Dictionary(Of String, Object) From {{"@id", v_lngPaymentID}})
            For i = 0 To UBound(strCols)
                r_strParam(8 + i, v_intOutCnt) = NullB(r(strCols(i)))
            Next
            ' Only the card's last four digits are stored (encrypted).
            If r_strParam(8, v_intOutCnt) <> "" Then r_strParam(8, v_intOutCnt) = "xxxxxxxxxxxx" & xx_uncryptHigh(r_strParam(8, v_intOutCnt), False)
        Next
    End Sub
    Public Function SetRemittanceParams(ByRef lvwA As ListView, ByRef r_strParam(,) As String, ByVal v_dtRemit As DataTable, ByRef r_intBatchCount As Integer, ByRef r_strDesClass As String) As Double
        Return 0
    End Function
    Public Function SetReceiptPaymentParams(ByRef r_strParam(,) As String, ByVal v_dtRemit As DataTable, ByVal v_intRow As Integer) As Boolean
        Return False
    End Function
    ' Fills the match array, a row per line of XML\FieldMatch<table>.Txt (split by MatchLineIntoArray; a line starting
    ' with a blank is a comment). Without a match file (v_tblA given) each column of v_tblA is matched to itself.
    Public Sub ReadMatchFile(ByRef r_strFieldMatch(,) As String, ByVal v_strTable As String, ByVal v_tblA As Object)
        Dim intRow As Short = 0
        If v_tblA IsNot Nothing Then
            For Each c As DataColumn In v_tblA.Columns
                intRow += 1 : r_strFieldMatch(intRow, 1) = c.ColumnName : r_strFieldMatch(intRow, 2) = c.ColumnName : r_strFieldMatch(intRow, 3) = "222"
            Next
            Exit Sub
        End If
        For Each strLine As String In IO.File.ReadAllLines(g_strThisPath & "XML\FieldMatch" & v_strTable & ".Txt")
            If Left(strLine, 1) > " " Then intRow += 1 : MatchLineIntoArray(r_strFieldMatch, intRow, strLine)
        Next
    End Sub
    Public Sub SolreRioFix()
    End Sub
    ' The recipients of the message being written (EmailOutForm's To and CC lines).
    Private m_lstRecips As New List(Of String)
    Public Sub CopyNamestoMsgBuffer(ByVal v_strTo As String, ByVal v_strCC As String, ByRef r_intFlag As Short)
        m_lstRecips.Clear()
        For Each s In (v_strTo & ";" & v_strCC).Split(";"c, ","c)
            If Trim(s) <> "" AndAlso Not m_lstRecips.Contains(Trim(s)) Then m_lstRecips.Add(Trim(s))
        Next
        r_intFlag = CShort(m_lstRecips.Count)
    End Sub
    Public Sub UpdateRecips(ByVal v_frmA As EmailOutForm)
        v_frmA.txtTo.Text = String.Join("; ", m_lstRecips)
    End Sub
End Module

Partial Friend Class ResultsSystem
    ' No setting for it is held anywhere: negative contributions stay refused, as the grid's own check does.
    Public Function NegativeContribsAllowed() As Boolean
        Return False
    End Function
End Class

Partial Public Class DORLEDEX_Remittance
    ''' <summary>No rule for it is held anywhere: every row's amount may change.</summary>
    Private Function AllowContribAmountChange(ByVal v_intRow As Integer) As Boolean
        Return True
    End Function
End Class

Partial Public Class CombineContactsForm
    ' The contact fields offered for the merge, a row each. The fields FixData works out (soundex keys,
    ' phone list, city line) are blanked by the update (m_strBlankFields) and recalculated after it.
    Private Const c_strFields As String = "DisplayName,FullName,Prefix,FirstName,MiddleName,LastName,Suffix,Salutation,JobTitle,CompanyName," &
        "AddressLine1,AddressLine2,AddressLine3,City,State,ZipCode,Country,PhoneWork,PhoneWorkExt,PhoneHome,PhoneHomeExt,PhoneFax,PhoneFaxExt," &
        "PhoneMobile,PhoneMobileExt,PhonePager,PhonePagerExt,PhoneOther,PhoneOtherExt,Email,Email2,IMAddress,WebSite,MailingCode,ContactType," &
        "ContactSource,Territory,AssignedTo,ContactSalesRep,Event01Date,Event02Date,Event03Date,Event04Date,Remarks,Notes"

    ''' <summary>The contacts side by side in ug1: column 0 names the row, then a check and a text column a contact.
    ''' Row 0 holds the "From ID" headers (its check picks the destination), row 1 the associate type of a contact
    ''' kept as an associate, the other rows a field each.</summary>
    Private Sub LoadGrid()
        Dim V As Object = Nothing, colDefs As Object = New ArrayList, assocDefs As Object = New ArrayList, none As Object = Nothing
        Dim tbl As New DataTable("Contacts")
        Dim I, J, K As Int32
        CommonDB.OpenSQL("SELECT * FROM Results_ContactAssociates WHERE 1 = 0", none, assocDefs)
        CommonDB.OpenSQL("SELECT ContactID," & c_strFields & " FROM Results_Contacts WHERE 1 = 0", V, colDefs)
        tbl.Columns.Add("Field", GetType(String))
        For J = 0 To m_CountOfContacts - 1
            tbl.Columns.Add("Check" & J, GetType(Boolean))
            tbl.Columns.Add("ID" & J, GetType(String))
        Next
        m_intCols = tbl.Columns.Count
        tbl.Rows.Add(tbl.NewRow())
        tbl.Rows.Add(tbl.NewRow())
        tbl.Rows(1)(0) = "Associate Type"
        m_strFields(1) = "AssociateType" : m_intMaxLength(1) = 20
        m_strTables = "A" : m_strAllowEdits = "Y" : m_strConcatenate = "N"
        For I = 1 To UBound(colDefs, 1)
            tbl.Rows.Add(tbl.NewRow())
            m_strFields(I + 1) = colDefs(I, 0)
            tbl.Rows(I + 1)(0) = colDefs(I, 0)
            Select Case CInt(colDefs(I, 1))
                Case TypeCode.DateTime : m_intMaxLength(I + 1) = -2
                Case TypeCode.String : m_intMaxLength(I + 1) = Math.Max(CInt(colDefs(I, 2)), 1)
                Case Else : m_intMaxLength(I + 1) = -1
            End Select
            m_strTables &= "C"
            For K = 0 To UBound(assocDefs, 1)
                If StrComp(assocDefs(K, 0), colDefs(I, 0), CompareMethod.Text) = 0 Then Mid(m_strTables, I + 1, 1) = "B"
            Next
            m_strAllowEdits &= IIf(m_intMaxLength(I + 1) > 0, "Y", "N")
            m_strConcatenate &= IIf(InStr(",Remarks,Notes,", "," & colDefs(I, 0) & ",", CompareMethod.Text) > 0, "Y", "N")
        Next
        For J = 0 To m_CountOfContacts - 1
            tbl.Rows(0)(2 * J + 2) = "From " & m_intContacts(J)
            For I = 0 To tbl.Rows.Count - 1
                tbl.Rows(I)(2 * J + 1) = False
            Next
            For Each r In DatabaseHelper.Read("SELECT " & c_strFields & " FROM Results_Contacts WHERE ContactID = @id", New Dictionary(Of String, Object) From {{"@id", CInt(m_intContacts(J))}})
                For I = 1 To UBound(colDefs, 1)
                    If r(colDefs(I, 0)) IsNot Nothing AndAlso Not IsDBNull(r(colDefs(I, 0))) Then tbl.Rows(I + 1)(2 * J + 2) = Trim(CStr(r(colDefs(I, 0))))
                Next
            Next
        Next
        m_strBlankFields = "SoundExFirstName = NULL, SoundExLastName = NULL, SoundExCompanyName = NULL, AllPhoneNumbers = NULL, CityStateZip = NULL"
        ' The tables whose rows move to the destination contact, and those that also name the associate.
        m_strTablesWithID(0, 0) = 0 : m_strAssocTblsWithID(0, 0) = 0
        For Each t In Split("Results_Activities,Results_ActivitiesProducts,Results_ContactAssociates,Results_ContactCategories,Results_Documents,Results_Expenses," &
                "Results_Orders,Results_OrdersDetail,Results_Payments,Results_Projects,Results_PurchaseOrders,Results_Quotes,Results_SalesOrders", ",")
            I = Val(m_strTablesWithID(0, 0)) + 1
            m_strTablesWithID(0, 0) = I : m_strTablesWithID(I, 1) = t : m_strTablesWithID(I, 2) = "ContactID"
        Next
        For Each t In Split("Results_Activities,Results_Documents,Results_Payments,Results_Projects", ",")
            I = Val(m_strAssocTblsWithID(0, 0)) + 1
            m_strAssocTblsWithID(0, 0) = I : m_strAssocTblsWithID(I, 1) = t : m_strAssocTblsWithID(I, 2) = "AssociateID"
        Next
        ug1.DataSource = tbl
    End Sub
End Class

''' <summary>The contributions disbursement tool (DORLEDEX), opened only in testing mode.</summary>
Public Class DORLEDEXDisburseForm
    Inherits System.Windows.Forms.Form
    Public Sub New()
        Text = "Disburse"
    End Sub
End Class
