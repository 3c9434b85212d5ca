Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Excel = Microsoft.Office.Interop.Excel

' A loaded report's print, export and e-mail, the report list's double-click and a missing report file: the Reports
' dialog as ProcessMenuOption opens it, through the Crystal stand-in.
Public Class ReportOutputTests
    ' The start behind the licence check with the framework API signed in (as in ReportsTests), and one report row and file.
    Private Shared Sub Start(id As Integer, [module] As String, name As String, Optional filter As String = "", Optional file As Boolean = True)
        Desk.Start()
        Dim ok As Boolean = Program.api IsNot Nothing
        If Not ok Then
            Desk.Run(Sub()
                ResultsAPIController.InitializeAPI()
                ok = ResultsAPIController._apiInitialized.WaitOne(30000) AndAlso ResultsAPIController.LoginAPI("ADMIN", "PW")
            End Sub)
        End If
        If Not ok Then Program.api = Nothing   ' the next test signs in again
        Assert.True(ok, String.Join("; ", Desk.Seen))
        Desk.Sql("DELETE FROM Results_Reports WHERE ReportID = @id", "@id", id)
        Desk.Sql("INSERT INTO Results_Reports (ReportID, ReportModule, ReportNumber, ReportName, ReportDescription, ReportFilter, ShowGroupingTree) VALUES (@id, @m, @id, @n, 'Test report', @f, 'N')",
            "@id", id, "@m", [module], "@n", name, "@f", filter)
        Dim path = IO.Path.Combine(Program.Sys.Configuration.ReportsDirectory, name)
        If file Then IO.File.WriteAllText(path, "report") Else IO.File.Delete(path)
        Desk.Seen.Clear()
    End Sub

    ' Opens the menu's Reports dialog, picks the report row and hands the dialog to the user's action; the other windows
    ' that open meanwhile go to onOther (default: OK/Yes or closed).
    Private Shared Sub Use(menu As String, name As String, act As Action(Of ReportsForm), Optional onOther As Func(Of Form, Boolean) = Nothing)
        Dim busy As Boolean = False
        Desk.Menu(menu, Function(f)
            If TypeOf f IsNot ReportsForm Then Return If(onOther?.Invoke(f), False)
            Dim r = DirectCast(f, ReportsForm)
            If busy Then Return True
            busy = True
            ' The user's clicks, from the dialog's own message loop (the timer doesn't tick inside its own handler).
            r.BeginInvoke(New Action(Sub()
                Try
                    For Each row In r.BaseGridView.Rows
                        If row.Cells("ReportName").Value.ToString() = name Then r.BaseGridView.ActiveRow = row
                    Next
                    act(r)
                Catch e As Exception
                    Desk.Seen.Add(e.ToString())
                Finally
                    r.Close()
                End Try
            End Sub))
            Return True
        End Function)
    End Sub

    Private Shared Function Tool(form As Control, caption As String) As ToolStripItem
        Return All(form).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = caption)
    End Function

    Private Shared Function All(c As Control) As System.Collections.Generic.IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) New Control() {x}.Concat(All(x)))
    End Function

    <Fact>
    Public Sub Printing_an_invoice_report_stamps_the_printed_date_on_the_invoices_it_selects()
        Start(9502, "ORDERS-REPORTS", "OI100 T9502 Invoice.rpt", "{Results_Orders.InvoiceID} = 9502")
        Desk.Sql("DELETE FROM Results_Orders WHERE InvoiceID IN (9502, 9503)")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9502")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (9502, 'Print, Pia')")
        Desk.Sql("INSERT INTO Results_Orders (InvoiceID, ContactID) VALUES (9502, 9502), (9503, 9502)")
        Desk.Start()   ' counts the contacts, as the start does
        ' What a passed check of a Suite licence leaves behind (License.New sets the type from the licence), as in BillingTests.
        Program.Sys.LIC_TypeCode = "PRO"
        ' A user not limited to assigned records (SecUsers.LimitToAssigned 'N'): the stamp's WHERE is the report's own filter.
        Program.Security.LimitToAssigned = False
        Dim today = Date.Today
        Try
            Use("Invoices Reports", "OI100 T9502 Invoice.rpt", Sub(r) Tool(r, "Print").PerformClick())
        Finally
            Program.Sys.LIC_TypeCode = Nothing
        End Try
        Assert.Contains(Desk.Seen, Function(s) s.Contains("Update the Printed Date"))
        Dim rows = DatabaseHelper.Read("SELECT PrintedDate FROM Results_Orders WHERE InvoiceID IN (9502, 9503) ORDER BY InvoiceID", Nothing)
        Assert.True(TypeOf rows(0)("PrintedDate") Is Date AndAlso DirectCast(rows(0)("PrintedDate"), Date) >= today, String.Join("; ", Desk.Seen))
        Assert.True(rows(1)("PrintedDate") Is Nothing OrElse TypeOf rows(1)("PrintedDate") Is DBNull)
    End Sub

    ' Print Invoices asks for the invoices' date range (the list form's date page) and prints the invoice report on it.
    <Fact>
    Public Sub Print_invoices_asks_for_the_date_range_and_prints_the_invoices_of_that_range()
        Start(9509, "ORDERS-INVOICES", "T9509 Invoice List.rpt")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9509")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName) VALUES (9509, 'Print, Pia')")
        Desk.Start()   ' counts the contacts, as the start does
        Dim page As String = Nothing, printed As String = Nothing
        Use("Print Invoices", "T9509 Invoice List.rpt", Sub(r)
            Tool(r, "Print").PerformClick() : printed = r.CrystalReportViewer1.SelectionFormula
        End Sub, Function(f)
            Dim l = TryCast(f, ListViewForm)
            If l Is Nothing OrElse page IsNot Nothing Then Return False
            page = l.Text
            l.dteTmpltStart.Value = #3/1/2026# : l.dteTmpltEnd.Value = #3/31/2026#
            l.cmdTmpltGo.PerformClick()
            Return True
        End Function)
        Assert.Equal("Invoice Date Range Selection", page)
        Assert.StartsWith("({Results_Orders.InvoiceDate} >= Date(2026,3,1) AND {Results_Orders.InvoiceDate} <= Date(2026,3,31))", printed)
    End Sub

    <Fact>
    Public Sub Export_writes_the_loaded_report_to_the_file_the_user_picks()
        Start(9504, "CONTACTS-REPORTS", "T9504 Contact List.rpt")
        Dim file = Path.Combine(Path.GetTempPath(), "h21d-" & Guid.NewGuid().ToString("N") & ".pdf")
        Use("Standard Reports", "T9504 Contact List.rpt", Sub(r) Tool(r, "Export").PerformClick(), Function(f)
            If f.Text <> "Export Report" Then Return False
            All(f).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
            All(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
            Return True
        End Function)
        Assert.True(IO.File.Exists(file), String.Join("; ", Desk.Seen))
        Assert.StartsWith("T9504 Contact List", IO.File.ReadAllText(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub Email_exports_the_report_as_PDF_and_sends_it_from_the_mail_form()
        Start(9505, "CONTACTS-REPORTS", "T9505 Contact List.rpt")
        Dim cfg = Program.Sys.Configuration
        cfg.UseResultsEMailForm = "Y" : cfg.UseOutLook = "Y" : cfg.UseOutLook64 = "N"
        cfg.ExportDirectory = Path.Combine(Path.GetTempPath(), "h21d-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(cfg.ExportDirectory)
        Dim attached As String = Nothing
        Use("Standard Reports", "T9505 Contact List.rpt", Sub(r) Tool(r, "Email by PDF").PerformClick(), Function(f)
            If TypeOf f IsNot EmailOutForm Then Return False
            Dim m = DirectCast(f, EmailOutForm)
            If attached IsNot Nothing Then Return True
            attached = m.txtAList.Text
            m.txtTo.Text = "ann@acme.example"
            m.txtSubject.Text = "T9505 contact list"
            m.chkCreateActivity.Checked = False
            m.BeginInvoke(New Action(AddressOf m.cmdSend.PerformClick))
            Return True
        End Function)
        Dim pdf = cfg.ExportDirectory & "CONTACTS.pdf"
        Assert.Equal(pdf & ";", attached)
        Assert.StartsWith("T9505 Contact List", File.ReadAllText(pdf))
        Dim sent = New Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Outlook.MailItem)()
        Dim mail = sent.Single(Function(x) x.Subject = "T9505 contact list")
        Assert.Equal("ann@acme.example", mail.To)
        Assert.Equal(pdf, mail.Attachments(1).PathName)
        Directory.Delete(cfg.ExportDirectory, True)
    End Sub

    <Fact>
    Public Sub Double_clicking_a_report_row_opens_its_preview()
        Start(9506, "CONTACTS-REPORTS", "T9506 Contact List.rpt")
        Dim shown As String = Nothing, caption As String = Nothing
        Use("Standard Reports", "T9506 Contact List.rpt", Sub(r)
            Dim view = r.BaseGridView.Controls.OfType(Of DataGridView)().Single()
            GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
                .Invoke(view, New Object() {New DataGridViewCellEventArgs(0, r.BaseGridView.ActiveRow.Index)})
            If r.CrystalReportViewer1.Visible Then shown = TryCast(r.CrystalReportViewer1.ReportSource, ReportDocument)?.FileName
            caption = Tool(r, "Close Preview").Text
        End Sub)
        Assert.EndsWith("T9506 Contact List.rpt", shown?.Replace("\"c, "/"c))
        Assert.Equal("Close Preview", caption)
    End Sub

    <Fact>
    Public Sub A_report_whose_file_is_missing_is_reported_and_not_loaded()
        Start(9507, "CONTACTS-REPORTS", "T9507 Gone.rpt", file:=False)
        Dim shown As Boolean = True
        Use("Standard Reports", "T9507 Gone.rpt", Sub(r)
            Tool(r, "Open Preview").PerformClick() : shown = r.CrystalReportViewer1.Visible
        End Sub)
        Assert.Contains(Desk.Seen, Function(s) s.Contains("Missing Report") AndAlso s.Contains("Report T9507 Gone.rpt does not exist."))
        Assert.False(shown)
    End Sub
    <Fact>
    Public Sub An_associates_report_run_with_a_saved_filter_on_city_selects_the_associates_of_that_city()
        Start(9509, "ASSOCIATES-REPORTS", "T9509 Associate List.rpt")
        Desk.Sql("DELETE FROM Results_ContactAssociates WHERE AssociateID IN (9509, 9510, 9511)")
        Desk.Sql("DELETE FROM Results_Contacts WHERE ContactID = 9509")
        Desk.Sql("INSERT INTO Results_Contacts (ContactID, DisplayName, AssignedTo) VALUES (9509, 'Oak, Ola', 'ADMIN')")
        Desk.Sql("INSERT INTO Results_ContactAssociates (AssociateID, ContactID, DisplayName, City) VALUES (9509, 9509, 'Ash, Al', 'Dunmore'), (9510, 9509, 'Birch, Bo', 'Dunmore'), (9511, 9509, 'Cedar, Cy', 'Elkton')")
        Desk.Sql("DELETE FROM Results_SavedFilters WHERE FilterID = 9509")
        Desk.Sql("INSERT INTO Results_SavedFilters (FilterID, Title, Filter, Grid) VALUES (9509, 'In Dunmore', '{""city"":{""eq"":""Dunmore""}}', 'Associates')")
        Program.Sys.Configuration.PreviewNewScreens = "Y"   ' the saved filters of the framework's screens
        Dim formula As String = Nothing
        Try
            ' The associates data centre's Standard Reports with its named search picked.
            Desk.Run(Sub() SWResults.LoadReports("ASSOCIATES-REPORTS", , , , True, 9509), Function(f)
                If TypeOf f IsNot ReportsForm Then Return False
                Dim r = DirectCast(f, ReportsForm)
                For Each row In r.BaseGridView.Rows
                    If row.Cells("ReportName").Value.ToString() = "T9509 Associate List.rpt" Then r.BaseGridView.ActiveRow = row
                Next
                Tool(r, "Open Preview").PerformClick()
                formula = TryCast(r.CrystalReportViewer1.ReportSource, ReportDocument)?.RecordSelectionFormula
                r.Close()
                Return True
            End Function)
        Finally
            Program.Sys.Configuration.PreviewNewScreens = "N"
        End Try
        Assert.True(formula IsNot Nothing, String.Join("; ", Desk.Seen))
        ' The report's records: the associates with their contacts, as the selection formula picks them.
        Assert.Equal(2L, Convert.ToInt64(DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM Results_ContactAssociates JOIN Results_Contacts ON Results_Contacts.ContactID = Results_ContactAssociates.ContactID " &
            "WHERE AssociateID IN (9509, 9510, 9511) AND " & formula.Replace("{", "").Replace("}", ""))))
    End Sub

    <Fact>
    Public Sub Graph_charts_the_listed_sales_opportunities_by_rep_in_Excel()
        Dim main = Desk.Start()
        Desk.Sql("DELETE FROM Lookup_GraphCombos WHERE ID = 9508")
        Desk.Sql("INSERT INTO Lookup_GraphCombos (ID, DataCenter, Title, XAxisName, XAxisField, YAxisName, YAxisField, Calculation) VALUES (9508, 'Sales Opportunities', 'T9508 Amount by rep', 'Sales Rep', 'SalesRep', 'Amount', 'Opp_Amount', 'SUM')")
        Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'T9508%'")
        Desk.Sql("INSERT INTO Results_Projects (Code, ProjectName, IsOpportunity, SalesRep, Opp_Amount, AssignedTo, UpdatedOn) VALUES " &
            "('T9508A', 'T9508 A', 'Y', 'T9508R1', 100, 'ADMIN', NOW()), ('T9508B', 'T9508 B', 'Y', 'T9508R1', 50, 'ADMIN', NOW()), ('T9508C', 'T9508 C', 'Y', 'T9508R2', 30, 'ADMIN', NOW())")
        Excel.Application.Shown.Clear()
        Try
            Dim grid = DataCentreTests.Open(main, "Sales Opportunities Management").GridControl
            Dim graph = All(grid).OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Graph")
            Dim picked As Boolean = False
            Desk.Run(AddressOf graph.PerformClick, Function(f)
                If TypeOf f IsNot GraphForm Then Return False
                Dim g = DirectCast(f, GraphForm)
                If picked Then Return True
                picked = True
                g.BeginInvoke(New Action(Sub()
                    g.cboGraphName.SelectedItem = "T9508 Amount by rep"
                    g.cboGraphStyle.Text = "Bar"
                    g.cmdGraphIt.PerformClick()
                End Sub))
                Return True
            End Function)
            Dim xl = Excel.Application.Shown.Single()
            Dim sheet = xl.Workbooks(0).Sheets("Sheet1")
            Dim cells = Enumerable.Range(1, 50).Select(Function(r) $"{DirectCast(sheet.Cells(r, 1), Excel.Range).Value}={DirectCast(sheet.Cells(r, 2), Excel.Range).Value}").ToList()
            Assert.Contains("T9508R1=150", cells.Select(Function(c) c.Replace(".0000", "")))
            Assert.Contains("T9508R2=30", cells.Select(Function(c) c.Replace(".0000", "")))
            Assert.Equal(Excel.XlChartType.xlColumnClustered, xl.ActiveChart.ChartType)
            Assert.Equal("T9508 Amount by rep", xl.ActiveChart.ChartTitle.Text)
            Assert.Equal("Sales Rep", xl.ActiveChart.Axes(Excel.XlAxisType.xlCategory).AxisTitle.Characters.Text)
        Finally
            DataCentreTests.Close(main) : Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'T9508%'")
        End Try
    End Sub
End Class
