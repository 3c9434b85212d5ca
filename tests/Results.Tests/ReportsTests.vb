Imports System.IO
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports Results
Imports Xunit

' Reports as ProcessMenuOption opens them, previewed through the Crystal stand-in.
Public Class ReportsTests
    <Fact>
    Public Sub Standard_reports_previews_the_picked_report_in_the_viewer()
        Desk.Start()
        ' After the licence check the start sets up the embedded framework API that the login signs into.
        Dim ok As Boolean = Program.api IsNot Nothing
        If Not ok Then
            Desk.Run(Sub()
                ResultsAPIController.InitializeAPI()
                ok = ResultsAPIController._apiInitialized.WaitOne(30000) AndAlso ResultsAPIController.LoginAPI("ADMIN", "PW")
            End Sub)
        End If
        Assert.True(ok, String.Join("; ", Desk.Seen))
        Desk.Sql("DELETE FROM Results_Reports WHERE ReportID = 9501")
        Desk.Sql("INSERT INTO Results_Reports (ReportID, ReportModule, ReportNumber, ReportName, ReportDescription, ShowGroupingTree) VALUES (9501, 'CONTACTS-REPORTS', 'T9501', 'T9501 Contact List.rpt', 'Test contact list', 'N')")
        Dim dir = Program.Sys.Configuration.ReportsDirectory
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "T9501 Contact List.rpt"), "report")
        Dim shown As String = Nothing
        Desk.Menu("Standard Reports", Function(f)
            If TypeOf f IsNot ReportsForm Then Return False
            Dim r = DirectCast(f, ReportsForm)
            Dim grid = r.BaseGridView
            For Each row In grid.Rows
                If row.Cells("ReportName").Value.ToString() = "T9501 Contact List.rpt" Then
                    grid.ActiveRow = row
                End If
            Next
            ' The user picks the report and clicks Open Preview on the reports toolbar.
            For Each strip In All(r).OfType(Of ToolStrip)()
                For Each item As ToolStripItem In strip.Items
                    If item.Text = "Open Preview" Then item.PerformClick()
                Next
            Next
            If r.CrystalReportViewer1.Visible AndAlso Not grid.Visible Then
                shown = TryCast(r.CrystalReportViewer1.ReportSource, ReportDocument)?.FileName
            End If
            r.Close()
            Return True
        End Function)
        Assert.True(shown IsNot Nothing, String.Join("; ", Desk.Seen))
        Assert.EndsWith("T9501 Contact List.rpt", shown.Replace("\"c, "/"c))
    End Sub

    Private Shared Function All(c As Control) As System.Collections.Generic.IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) New Control() {x}.Concat(All(x)))
    End Function
End Class
