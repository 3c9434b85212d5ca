Imports LorraTia.Results.Framework
Imports Results
Imports Xunit
Imports Qbi

' QuickBooks integration (QBI): the import of project costs from QuickBooks' profit and loss by job report, against the
' qbXML request processor stand-in.
Public Class QuickBooksProjectCostTests
    <Fact>
    Public Sub A_jobs_costs_and_income_in_QuickBooks_become_its_projects_costs_and_a_job_Results_lacks_is_passed_over()
        Company("h22p", "QBI_LastProjCostImportDate", "1980/01/01", "QBI_MaterialJobCostAcct", "Job Materials", "QBI_LaborJobCostAcct", "Subcontracted Labor",
            "QBI_OtherJobCostAcct", "Equipment Rental", "JobCostContractAmtFromTotalIncome", "Y", "JobCostSubLaborFromMaterial", "N", "JobCostSubLaborFromOther", "N")
        Dim tag = "H22P" & Guid.NewGuid().ToString("N").Substring(0, 6)
        ' In QuickBooks: Kay and her jobs, the attic (no project in Results) and the kitchen, billed 1000; a bill with the
        ' kitchen's materials, labour and rental, the attic's materials and materials for Kay herself.
        Dim kay = Id("<CustomerAddRq><CustomerAdd><Name>Kay Kemp " & tag & "</Name></CustomerAdd></CustomerAddRq>")
        Dim attic = Id("<CustomerAddRq><CustomerAdd><Name>Attic " & tag & "</Name><ParentRef><ListID>" & kay & "</ListID></ParentRef></CustomerAdd></CustomerAddRq>")
        Dim job = Id("<CustomerAddRq><CustomerAdd><Name>Kitchen " & tag & "</Name><ParentRef><ListID>" & kay & "</ListID></ParentRef></CustomerAdd></CustomerAddRq>")
        Dim item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" & tag & "R</Name><SalesOrPurchase><AccountRef><FullName>Construction Income</FullName></AccountRef></SalesOrPurchase></ItemServiceAdd></ItemServiceAddRq>")
        Dim vendor = Id("<VendorAddRq><VendorAdd><Name>Vic Vale " & tag & "</Name></VendorAdd></VendorAddRq>")
        Id("<InvoiceAddRq><InvoiceAdd><CustomerRef><ListID>" & job & "</ListID></CustomerRef><InvoiceLineAdd><ItemRef><ListID>" & item & "</ListID></ItemRef><Amount>1000.00</Amount></InvoiceLineAdd></InvoiceAdd></InvoiceAddRq>", "TxnID")
        Dim Line As Func(Of String, String, String, String) = Function(acct, amt, who) "<ExpenseLineAdd><AccountRef><FullName>" & acct & "</FullName></AccountRef><Amount>" & amt & "</Amount><CustomerRef><ListID>" & who & "</ListID></CustomerRef></ExpenseLineAdd>"
        Id("<BillAddRq><BillAdd><VendorRef><ListID>" & vendor & "</ListID></VendorRef>" & Line("Job Materials", "300.00", job) & Line("Subcontracted Labor", "200.00", job) &
            Line("Equipment Rental", "50.00", job) & Line("Job Materials", "40.00", kay) & Line("Job Materials", "70.00", attic) & "</BillAdd></BillAddRq>", "TxnID")
        Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'H22P%'")
        Desk.Sql("INSERT INTO Results_Projects (Code, ProjectName, QBI_ListID, RunJobCostsNextSynch) VALUES (@c, 'Kitchen', @id, 'N')", "@c", tag, "@id", job)

        Dim hub = New QBIDesktopForm()
        Run(Sub() hub.cmdImportProjectCosts_Click(hub.cmdImportProjectCosts, EventArgs.Empty), "QBIImportProjectCostsForm",
            Sub(f) Desk.Call(f, "cmdBegin_Click", [Get](f, "cmdBegin"), EventArgs.Empty))

        ' The attic is passed over; the kitchen's costs by account and its income are its project's (not Kay's own 40).
        Dim p = DatabaseHelper.Read("SELECT * FROM Results_Projects WHERE Code = @c", Desk.P("@c", tag)).Single()
        Assert.Equal(New Decimal() {300D, 200D, 50D, 1000D, 550D, 450D}, New String() {"CostMaterials", "CostLabor", "CostOther", "ContractAmount", "CostTotal", "GrossMarginAmount"}.Select(Function(c) Convert.ToDecimal(p(c))))
        Assert.Equal(Of Object)("N", p("RunJobCostsNextSynch"))
        Dated(22)
    End Sub
End Class
