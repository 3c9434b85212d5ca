using System;
using System.Linq;
using LorraTia.Results.Framework;
using Results;
using Xunit;
using static Qbi;

// QuickBooks integration (QBI): the import of project costs from QuickBooks' profit and loss by job report, against the
// qbXML request processor stand-in.
public class QuickBooksProjectCostTests
{
    [Fact]
    public void A_jobs_costs_and_income_in_QuickBooks_become_its_projects_costs_and_a_job_Results_lacks_is_passed_over()
    {
        Company("h22p", "QBI_LastProjCostImportDate", "1980/01/01", "QBI_MaterialJobCostAcct", "Job Materials", "QBI_LaborJobCostAcct", "Subcontracted Labor",
            "QBI_OtherJobCostAcct", "Equipment Rental", "JobCostContractAmtFromTotalIncome", "Y", "JobCostSubLaborFromMaterial", "N", "JobCostSubLaborFromOther", "N");
        var tag = "H22P" + Guid.NewGuid().ToString("N").Substring(0, 6);
        // In QuickBooks: Kay and her jobs, the attic (no project in Results) and the kitchen, billed 1000; a bill with the
        // kitchen's materials, labour and rental, the attic's materials and materials for Kay herself.
        var kay = Id("<CustomerAddRq><CustomerAdd><Name>Kay Kemp " + tag + "</Name></CustomerAdd></CustomerAddRq>");
        var attic = Id("<CustomerAddRq><CustomerAdd><Name>Attic " + tag + "</Name><ParentRef><ListID>" + kay + "</ListID></ParentRef></CustomerAdd></CustomerAddRq>");
        var job = Id("<CustomerAddRq><CustomerAdd><Name>Kitchen " + tag + "</Name><ParentRef><ListID>" + kay + "</ListID></ParentRef></CustomerAdd></CustomerAddRq>");
        var item = Id("<ItemServiceAddRq><ItemServiceAdd><Name>" + tag + "R</Name><SalesOrPurchase><AccountRef><FullName>Construction Income</FullName></AccountRef></SalesOrPurchase></ItemServiceAdd></ItemServiceAddRq>");
        var vendor = Id("<VendorAddRq><VendorAdd><Name>Vic Vale " + tag + "</Name></VendorAdd></VendorAddRq>");
        Id("<InvoiceAddRq><InvoiceAdd><CustomerRef><ListID>" + job + "</ListID></CustomerRef><InvoiceLineAdd><ItemRef><ListID>" + item + "</ListID></ItemRef><Amount>1000.00</Amount></InvoiceLineAdd></InvoiceAdd></InvoiceAddRq>", "TxnID");
        string Line(string acct, string amt, string who) => "<ExpenseLineAdd><AccountRef><FullName>" + acct + "</FullName></AccountRef><Amount>" + amt + "</Amount><CustomerRef><ListID>" + who + "</ListID></CustomerRef></ExpenseLineAdd>";
        Id("<BillAddRq><BillAdd><VendorRef><ListID>" + vendor + "</ListID></VendorRef>" + Line("Job Materials", "300.00", job) + Line("Subcontracted Labor", "200.00", job) +
            Line("Equipment Rental", "50.00", job) + Line("Job Materials", "40.00", kay) + Line("Job Materials", "70.00", attic) + "</BillAdd></BillAddRq>", "TxnID");
        Desk.Sql("DELETE FROM Results_Projects WHERE Code LIKE 'H22P%'");
        Desk.Sql("INSERT INTO Results_Projects (Code, ProjectName, QBI_ListID, RunJobCostsNextSynch) VALUES (@c, 'Kitchen', @id, 'N')", "@c", tag, "@id", job);

        var hub = new QBIDesktopForm();
        Run(() => hub.cmdImportProjectCosts_Click(hub.cmdImportProjectCosts, EventArgs.Empty), "QBIImportProjectCostsForm",
            f => Desk.Call(f, "cmdBegin_Click", Get(f, "cmdBegin"), EventArgs.Empty));

        // The attic is passed over; the kitchen's costs by account and its income are its project's (not Kay's own 40).
        var p = DatabaseHelper.Read("SELECT * FROM Results_Projects WHERE Code = @c", Desk.P("@c", tag)).Single();
        Assert.Equal(new[] { 300m, 200m, 50m, 1000m, 550m, 450m }, new[] { "CostMaterials", "CostLabor", "CostOther", "ContractAmount", "CostTotal", "GrossMarginAmount" }.Select(c => Convert.ToDecimal(p[c])));
        Assert.Equal("N", p["RunJobCostsNextSynch"]);
        Dated(22);
    }
}
