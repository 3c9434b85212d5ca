' QBIDesktopForm: the accounting link's hub (held nowhere; written from its callers). It shows the
' last-run date of each menu job (UpdateMenuButtonDates, keyed by g_intDoingWhat), starts the export of
' customers, products, invoices, payments, sales orders, quotes and purchase orders (QBIMain.QBIExportCustVend, QBIExportProducts,
' QBIExportInvoices, QBIExportPayments, QBIExportSalesOrders, QBIExportQuotes and QBIExportPurchaseOrders, menu jobs 10 to 13, 19 to 21), the import of customers,
' products, invoices and estimates (QbiImportCustomers, QbiImportProdOrInvOrX, QbiImportEstimates, menu jobs 1, 4, 5 and 8) and of project costs (menu job 22), opens the compare form (QBICompareForm)
' and holds the recalc panel that RecalcAnInvoice drives: a transaction's totals from its detail lines, then its contact's.
Imports LorraTia.Results.Framework

Public Class QBIDesktopForm
    Inherits System.Windows.Forms.Form

    Public WithEvents cboTransType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Public WithEvents txtInvoiceID As New TextBox
    Public WithEvents txtContactID As New TextBox
    Public WithEvents cmdRecalcGo As New Button With {.Text = "Recalc"}
    Public WithEvents cmdUpdateInv As New Button With {.Text = "Update Invoice"}
    Public WithEvents cmdUpdateContact As New Button With {.Text = "Update Contact"}
    Public WithEvents cmdAllInvoiceFix As New Button With {.Text = "Fix All Invoices"}
    Public WithEvents cmdExportCustVend As New Button With {.Text = "Export Customers, Vendors and Employees", .AutoSize = True}
    Public WithEvents cmdExportProducts As New Button With {.Text = "Export Products", .AutoSize = True}
    Public WithEvents cmdExportPayments As New Button With {.Text = "Export Payments", .AutoSize = True}
    Public WithEvents cmdExportInvoices As New Button With {.Text = "Export Invoices", .AutoSize = True}
    Public WithEvents cmdExportSalesOrders As New Button With {.Text = "Export Sales Orders", .AutoSize = True}
    Public WithEvents cmdExportQuotes As New Button With {.Text = "Export Quotes", .AutoSize = True}
    Public WithEvents cmdExportPOs As New Button With {.Text = "Export Purchase Orders", .AutoSize = True}
    Public WithEvents cmdImportCustomers As New Button With {.Text = "Import Customers", .AutoSize = True}
    Public WithEvents cmdImportProducts As New Button With {.Text = "Import Products", .AutoSize = True}
    Public WithEvents cmdImportEstimates As New Button With {.Text = "Import Estimates", .AutoSize = True}
    Public WithEvents cmdImportInvoices As New Button With {.Text = "Import Invoices", .AutoSize = True}
    Public WithEvents cmdImportProjectCosts As New Button With {.Text = "Import Project Costs", .AutoSize = True}
    Public WithEvents cmdCompare As New Button With {.Text = "Compare", .AutoSize = True}
    Public lstMenuDates As New ListBox With {.Dock = DockStyle.Fill}
    ' Header table, detail table, key and amount column of each transaction type.
    Private Shared ReadOnly s_Types As String(,) = {
        {"Invoice", "Results_Orders", "Results_OrdersDetail", "InvoiceID", "InvoiceAmount"},
        {"Quote", "Results_Quotes", "Results_QuotesDetail", "QuoteID", "QuoteAmount"},
        {"Sales Ord", "Results_SalesOrders", "Results_SalesOrdersDetail", "SalesOrderID", "TotalAmount"},
        {"Purch Ord", "Results_PurchaseOrders", "Results_PurchaseOrdersDetail", "PurchaseOrderID", "TotalAmount"}}
    Private m_dblTotal, m_dblTax, m_dblTaxable As Double

    Public Sub New()
        Text = "QuickBooks Link"
        Size = New Size(520, 360)
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 70}
        For i = 0 To s_Types.GetUpperBound(0)
            cboTransType.Items.Add(s_Types(i, 0))
        Next
        cboTransType.SelectedIndex = 0
        pnl.Controls.AddRange(New Control() {cboTransType, New Label With {.Text = "ID", .AutoSize = True}, txtInvoiceID,
            New Label With {.Text = "Contact", .AutoSize = True}, txtContactID, cmdRecalcGo, cmdUpdateInv, cmdUpdateContact, cmdAllInvoiceFix, cmdExportCustVend, cmdExportProducts, cmdExportPayments, cmdExportInvoices, cmdExportSalesOrders, cmdExportQuotes, cmdExportPOs, cmdImportCustomers, cmdImportProducts, cmdImportInvoices, cmdImportEstimates, cmdImportProjectCosts, cmdCompare})
        Controls.Add(lstMenuDates)
        Controls.Add(pnl)
        For i = 1 To 23
            lstMenuDates.Items.Add(MenuDateText(i))
        Next
    End Sub

    Private Shared Function MenuDateText(ByVal v_intMenu As Integer) As String
        Return v_intMenu & ": " & QBIIni.GetIniParam("[QBI]", "QBI_MenuDate" & v_intMenu, "")
    End Function

    ''' <summary>Shows menu job v_intMenu's last-run date, today's where it is the job that ran.</summary>
    Public Sub UpdateMenuButtonDates(ByVal v_intMenu As Integer)
        ' Callers refresh every button after a job; only the job that ran (g_intDoingWhat) is dated.
        If v_intMenu = g_intDoingWhat Then QBIIni.WriteIniParam("[QBI]", "QBI_MenuDate" & v_intMenu, Format(Now, "yyyy/MM/dd"), "")
        If v_intMenu >= 1 AndAlso v_intMenu <= lstMenuDates.Items.Count Then lstMenuDates.Items(v_intMenu - 1) = MenuDateText(v_intMenu)
    End Sub

    Private Function TypeRow() As Integer
        For i = 0 To s_Types.GetUpperBound(0)
            If s_Types(i, 0) = cboTransType.Text Then Return i
        Next
        Return 0
    End Function

    ''' <summary>Sums the transaction's detail lines (price, tax, taxable price) and its contact.</summary>
    Public Sub cmdRecalcGo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRecalcGo.Click
        Dim t = TypeRow()
        Dim p As New Dictionary(Of String, Object) From {{"@id", CInt(Val(txtInvoiceID.Text))}}
        Dim rows = DatabaseHelper.Read("SELECT SUM(TotalPrice) AS P, SUM(TaxAmount) AS T, SUM(CASE WHEN Taxable = 'Y' THEN TotalPrice ELSE 0 END) AS X FROM " & s_Types(t, 2) & " WHERE " & s_Types(t, 3) & " = @id", p)
        m_dblTotal = 0 : m_dblTax = 0 : m_dblTaxable = 0
        If rows.Count > 0 Then
            m_dblTax = Val(SWUtilities.CharacterCheck(rows(0)("T")))
            m_dblTaxable = Val(SWUtilities.CharacterCheck(rows(0)("X")))
            m_dblTotal = Val(SWUtilities.CharacterCheck(rows(0)("P"))) + m_dblTax
        End If
        If Val(txtContactID.Text) = 0 Then
            Dim c = DatabaseHelper.ReadScalar("SELECT ContactID FROM " & s_Types(t, 1) & " WHERE " & s_Types(t, 3) & " = @id", p)
            If c IsNot Nothing AndAlso Not IsDBNull(c) Then txtContactID.Text = CStr(c)
        End If
    End Sub

    ''' <summary>Writes the recalculated totals to the transaction's header.</summary>
    Public Sub cmdUpdateInv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateInv.Click
        Dim t = TypeRow()
        Dim sql = "UPDATE " & s_Types(t, 1) & " SET TaxAmount = @tax, TaxableAmount = @taxable, " & s_Types(t, 4) & " = @total" &
            If(t = 1, "", ", BalanceDueAmount = @total - PaymentAmount") & " WHERE " & s_Types(t, 3) & " = @id"
        If t = 3 Then sql = sql.Replace(" - PaymentAmount", "")
        DatabaseHelper.Command(sql, New Dictionary(Of String, Object) From {
            {"@tax", m_dblTax}, {"@taxable", m_dblTaxable}, {"@total", m_dblTotal}, {"@id", CInt(Val(txtInvoiceID.Text))}})
    End Sub

    ''' <summary>Sets the contact's billed, paid and balance totals from its invoices and payments.</summary>
    Public Sub cmdUpdateContact_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdateContact.Click
        Dim p As New Dictionary(Of String, Object) From {{"@cid", CInt(Val(txtContactID.Text))}, {"@y", Now.Year}}
        If CInt(p("@cid")) = 0 Then Exit Sub
        Dim billed = Val(SWUtilities.CharacterCheck(DatabaseHelper.ReadScalar("SELECT SUM(TaxAmount) + SUM(TotalPrice) FROM Results_OrdersDetail WHERE ContactID = @cid", p)))
        Dim ytdBilled = Val(SWUtilities.CharacterCheck(DatabaseHelper.ReadScalar("SELECT SUM(TaxAmount) + SUM(TotalPrice) FROM Results_OrdersDetail WHERE ContactID = @cid AND YEAR(OrderedDate) = @y", p)))
        Dim paid = Val(SWUtilities.CharacterCheck(DatabaseHelper.ReadScalar("SELECT SUM(PaymentAmount) FROM Results_Payments WHERE ContactID = @cid", p)))
        Dim ytdPaid = Val(SWUtilities.CharacterCheck(DatabaseHelper.ReadScalar("SELECT SUM(PaymentAmount) FROM Results_Payments WHERE ContactID = @cid AND YEAR(PaymentDate) = @y", p)))
        DatabaseHelper.Command("UPDATE Results_Contacts SET InvYTDBilled = @yb, InvYTDPaid = @yp, InvHTDBilled = @hb, InvHTDPaid = @hp, InvBalanceDue = @bal WHERE ContactID = @cid",
            New Dictionary(Of String, Object) From {{"@yb", ytdBilled}, {"@yp", ytdPaid}, {"@hb", billed}, {"@hp", paid}, {"@bal", billed - paid}, {"@cid", p("@cid")}})
    End Sub

    ''' <summary>Menu job 10: the export of contacts to the accounting program's customer, vendor and employee lists.</summary>
    Public Sub cmdExportCustVend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportCustVend.Click
        QBIMain.QBIExportCustVend()
    End Sub

    ''' <summary>Menu job 11: the export of products to the accounting program's item list.</summary>
    Public Sub cmdExportProducts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportProducts.Click
        QBIMain.QBIExportProducts()
    End Sub

    ''' <summary>Menu job 13: the export of payments to the accounting program's received payments.</summary>
    Public Sub cmdExportPayments_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportPayments.Click
        QBIMain.QBIExportPayments()
    End Sub

    ''' <summary>Menu job 12: the export of invoices and credit memos to the accounting program.</summary>
    Public Sub cmdExportInvoices_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportInvoices.Click
        QBIMain.QBIExportInvoices()
    End Sub

    ''' <summary>Menu job 19: the export of sales orders to the accounting program.</summary>
    Public Sub cmdExportSalesOrders_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportSalesOrders.Click
        QBIMain.QBIExportSalesOrders()
    End Sub

    ''' <summary>Menu job 20: the export of quotes to the accounting program's estimates.</summary>
    Public Sub cmdExportQuotes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportQuotes.Click
        QBIMain.QBIExportQuotes()
    End Sub

    ''' <summary>Menu job 21: the export of purchase orders to the accounting program.</summary>
    Public Sub cmdExportPOs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExportPOs.Click
        QBIMain.QBIExportPurchaseOrders()
    End Sub

    ''' <summary>Menu job 1: the import of the accounting program's customers (and jobs) as contacts.</summary>
    Public Sub cmdImportCustomers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportCustomers.Click
        QBIMain.QbiImportCustomers()
    End Sub

    ''' <summary>Menu job 4: the import of the accounting program's items as products.</summary>
    Public Sub cmdImportProducts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportProducts.Click
        QBIMain.QbiImportProdOrInvOrX("Item")
    End Sub

    ''' <summary>Menu job 5: the import of the accounting program's invoices and sales receipts.</summary>
    Public Sub cmdImportInvoices_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportInvoices.Click
        QBIMain.QbiImportProdOrInvOrX("Invoice")
    End Sub

    ''' <summary>Menu job 8: the import of the accounting program's estimates as quotes.</summary>
    Public Sub cmdImportEstimates_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportEstimates.Click
        QBIMain.QbiImportEstimates()
    End Sub

    ''' <summary>Menu job 22: the import of the costs and income of the accounting program's jobs into their projects.</summary>
    Public Sub cmdImportProjectCosts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportProjectCosts.Click
        QBIMain.QbiImportProdOrInvOrX("ProjCost")
    End Sub

    ''' <summary>The comparison of QuickBooks' lists with Results' records (QBICompareForm: report and QBI_Match).</summary>
    Public Sub cmdCompare_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCompare.Click
        Using f As New QBICompareForm()
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>Recalculates every invoice and its contact.</summary>
    Public Sub cmdAllInvoiceFix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAllInvoiceFix.Click
        cboTransType.Text = "Invoice"
        For Each r In DatabaseHelper.Read("SELECT InvoiceID FROM Results_Orders")
            txtInvoiceID.Text = CStr(r("InvoiceID"))
            txtContactID.Text = ""
            cmdRecalcGo_Click(Nothing, Nothing)
            cmdUpdateInv_Click(Nothing, Nothing)
            cmdUpdateContact_Click(Nothing, Nothing)
        Next
    End Sub
End Class
