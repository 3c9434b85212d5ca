// Stand-in for the QuickBooks qbXML request processor (QBXMLRP2Lib). QuickBooks is a host program, so this is a plain
// stand-in: it opens no company file and answers qbXML requests from the records it holds. An ...AddRq stores the
// record (with a new ListID/TxnID), a ...ModRq changes the stored record of that ListID/TxnID when its EditSequence is
// current, and a ...QueryRq returns the stored records of that type (those of a given FullName/ListID/TxnID, or of a name range, active status or
// modified date range or entity, when asked; with an iterator, MaxReturned at a time).
// List names are unique across the name lists, and item names across the item kinds, as in QuickBooks (an add of a name
// in use is refused with 3100), and a reference by ListID must name a held record (3140). An inventory adjustment sets the
// quantity on hand of its items, and an item receipt adds to the received quantity of the purchase order lines it links to.
// A transaction's added lines get TxnLineIDs, and the transaction its RefNumber and total.
// A job's (sub-customer's) full name carries its parent's. The profit and loss by job report is built from the transactions held.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace QBXMLRP2Lib
{
    public enum QBXMLRPConnectionType { unknown, localQBD, remoteQBD, localQBDLaunchUI, remoteQBOE }
    public enum QBFileMode { qbFileOpenSingleUser, qbFileOpenMultiUser, qbFileOpenDoNotCare }
    public interface RequestProcessor2
    {
        void OpenConnection2(string appID, string appName, QBXMLRPConnectionType connType);
        string BeginSession(string qbFileName, QBFileMode reqFileMode);
        string ProcessRequest(string ticket, string inputRequest);
        void EndSession(string ticket);
        void CloseConnection();
    }
    [ProgId("QBXMLRP2.RequestProcessor")]
    public class RequestProcessor2Class : RequestProcessor2
    {
        private static readonly Dictionary<string, List<XElement>> held = new Dictionary<string, List<XElement>>();
        private bool open;
        public void OpenConnection2(string appID, string appName, QBXMLRPConnectionType connType) => open = true;
        public string BeginSession(string qbFileName, QBFileMode reqFileMode)
        {
            if (!open) throw new COMException("Connection not open");
            // The company file named must exist, as QuickBooks opens it (0x80040406: the file does not exist).
            if (qbFileName != "" && !System.IO.File.Exists(qbFileName)) throw new COMException("Could not find the QuickBooks company data file " + qbFileName, unchecked((int)0x80040406));
            return Guid.NewGuid().ToString("B");
        }
        public void EndSession(string ticket) { }
        public void CloseConnection() => open = false;
        public string ProcessRequest(string ticket, string inputRequest)
        {
            var rs = new XElement("QBXMLMsgsRs");
            var doc = XDocument.Parse(inputRequest);
            doc.DescendantNodes().OfType<XComment>().Remove();   // a request's comments are not part of what QuickBooks keeps
            var msgs = doc.Descendants("QBXMLMsgsRq").FirstOrDefault();
            foreach (var rq in msgs?.Elements() ?? Enumerable.Empty<XElement>())
            {
                var rqName = rq.Name.LocalName; if (!rqName.EndsWith("Rq")) continue;
                var kind = rqName.Substring(0, rqName.Length - 2);
                var r = new XElement(kind + "Rs", new XAttribute("requestID", (string)rq.Attribute("requestID") ?? "0"));
                if (kind.EndsWith("Add") || kind.EndsWith("Mod"))
                {
                    var type = kind.Substring(0, kind.Length - 3);
                    var data = rq.Element(kind) ?? new XElement(kind);
                    var txn = type.Contains("Invoice") || type.Contains("Order") || type.Contains("Payment") && type != "PaymentMethod" || type.Contains("Bill") || type.Contains("Check") || type.Contains("Receipt") || type.Contains("Estimate") || type.Contains("Memo") || type.Contains("Adjustment");
                    var idTag = txn ? "TxnID" : "ListID";
                    if (!held.TryGetValue(type, out var list)) held[type] = list = new List<XElement>();
                    var name = (string)data.Element("Name");
                    var sameName = txn || name == null ? null : held.Where(h => Space(h.Key) == Space(type)).SelectMany(h => h.Value).FirstOrDefault(x => string.Equals((string)x.Element("Name"), name, StringComparison.OrdinalIgnoreCase));
                    // A reference by ListID must name a record QuickBooks holds (3140).
                    var badRef = data.Descendants().FirstOrDefault(e => e.Name.LocalName.EndsWith("Ref") && e.Element("ListID") != null && !held.Values.SelectMany(v => v).Any(x => (string)x.Element("ListID") == (string)e.Element("ListID")));
                    if (badRef != null) { r.Add(Status(3140, "There is an invalid reference to QuickBooks " + badRef.Name.LocalName.Replace("Ref", "") + " \"" + (string)badRef.Element("ListID") + "\" in the " + type + ".")); rs.Add(MoveStatus(r)); continue; }
                    // Applied-to and line blocks come back as ...Ret.
                    foreach (var e in data.Elements().Where(e => e.Name.LocalName.StartsWith("AppliedToTxn") || e.Name.LocalName.Contains("Line"))) e.Name = System.Text.RegularExpressions.Regex.Replace(e.Name.LocalName, "(Add|Mod)$", "Ret");
                    // An applied-to block gives the type and number of the transaction it names, and the amount applied.
                    foreach (var a in data.Elements("AppliedToTxnRet"))
                    {
                        var t = held.SelectMany(h => h.Value.Select(x => new { h.Key, x })).FirstOrDefault(p => (string)p.x.Element("TxnID") == (string)a.Element("TxnID"));
                        if (t != null) a.Add(new XElement("TxnType", t.Key), new XElement("RefNumber", (string)t.x.Element("RefNumber")));
                        a.Add(new XElement("Amount", (string)a.Element("PaymentAmount")));
                    }
                    // A transaction's new lines get their TxnLineIDs; it gets a RefNumber when none is given, and its total.
                    var lines = txn && kind.EndsWith("Add") ? data.Elements().Where(e => e.Name.LocalName.EndsWith("LineRet")).ToList() : new List<XElement>();
                    foreach (var l in lines) l.AddFirst(new XElement("TxnLineID", (++next).ToString("X") + "-" + Stamp()));
                    if (lines.Count > 0 && data.Element("RefNumber") == null) lines[0].AddBeforeSelf(new XElement("RefNumber", next));
                    var total = lines.Sum(l => (decimal?)l.Element("Amount") ?? 0).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture);
                    if (lines.Count > 0) lines[0].AddBeforeSelf(new XElement("TotalAmount", total));
                    // An invoice also gives its subtotal and, as nothing is paid yet, its balance.
                    if (lines.Count > 0 && type == "Invoice") lines[0].AddBeforeSelf(new XElement("Subtotal", total), new XElement("BalanceRemaining", total));
                    if (kind.EndsWith("Add"))
                    {
                        if (sameName != null) { r.Add(Status(3100, "The name \"" + name + "\" of the list element is already in use.")); rs.Add(MoveStatus(r)); continue; }
                        var ret = new XElement(type + "Ret", new XElement(idTag, (++next).ToString("X8") + "-" + Stamp()),
                            new XElement("TimeCreated", DateTime.Now.ToString("s")), new XElement("TimeModified", DateTime.Now.ToString("s")), new XElement("EditSequence", Stamp()));
                        // A job's full name is its parent's full name, a colon and its own name.
                        var parent = type != "Customer" || data.Element("ParentRef") == null ? null : list.FirstOrDefault(x => (string)x.Element("ListID") == (string)data.Element("ParentRef").Element("ListID") || (string)x.Element("FullName") == (string)data.Element("ParentRef").Element("FullName"));
                        if (name != null) ret.Add(new XElement("Name", name), new XElement("FullName", parent == null ? name : (string)parent.Element("FullName") + ":" + name));
                        if (name != null && data.Element("IsActive") == null) ret.Add(new XElement("IsActive", "true"));
                        ret.Add(data.Elements().Where(e => e.Name != "Name"));
                        list.Add(ret); r.Add(Status(0, "Status OK"), ret);
                        // An inventory adjustment sets the new quantity on hand of the items it names.
                        foreach (var l in data.Elements("InventoryAdjustmentLineRet"))
                        {
                            var item = held.Where(h => h.Key.StartsWith("Item")).SelectMany(h => h.Value).FirstOrDefault(x => (string)x.Element("ListID") == (string)l.Element("ItemRef")?.Element("ListID"));
                            var qty = l.Element("QuantityAdjustment")?.Element("NewQuantity");
                            if (item != null && qty != null) { item.Element("QuantityOnHand")?.Remove(); item.Add(new XElement("QuantityOnHand", qty.Value)); }
                        }
                        // A receipt's line linked to a purchase order's line adds its quantity to that line's received quantity.
                        foreach (var l in data.Elements("ItemLineRet"))
                        {
                            var po = held.TryGetValue("PurchaseOrder", out var pos) ? pos.SelectMany(x => x.Elements("PurchaseOrderLineRet")).FirstOrDefault(x => (string)x.Element("TxnLineID") == (string)l.Element("LinkToTxn")?.Element("TxnLineID")) : null;
                            if (po != null) po.SetElementValue("ReceivedQuantity", ((decimal?)po.Element("ReceivedQuantity") ?? 0) + ((decimal?)l.Element("Quantity") ?? 0));
                        }
                    }
                    else
                    {
                        var id = (string)data.Element(idTag);
                        var ret = list.FirstOrDefault(x => (string)x.Element(idTag) == id);
                        if (ret == null) r.Add(Status(3000, "The given object ID \"" + id + "\" in the field \"list id\" is invalid."));
                        else if ((string)data.Element("EditSequence") != (string)ret.Element("EditSequence")) r.Add(Status(3200, "The provided edit sequence \"" + (string)data.Element("EditSequence") + "\" is out-of-date. "));
                        else if (sameName != null && sameName != ret) r.Add(Status(3100, "The name \"" + name + "\" of the list element is already in use."));
                        else
                        {
                            foreach (var e in data.Elements().Where(e => e.Name != idTag && e.Name != "EditSequence"))
                            {
                                // A field keeps its place among the record's fields (before the lines), as QuickBooks returns them.
                                var was = ret.Element(e.Name);
                                if (was != null && !e.Name.LocalName.EndsWith("LineRet")) was.ReplaceWith(e);
                                else { was?.Remove(); ret.Add(e); }
                                if (e.Name == "Name") ret.Element("FullName").Value = e.Value;
                            }
                            ret.Element("TimeModified").Value = DateTime.Now.ToString("s");
                            ret.Element("EditSequence").Value = Stamp();
                            r.Add(Status(0, "Status OK"), ret);
                        }
                    }
                }
                else if (kind == "GeneralSummaryReportQuery" && (string)rq.Element("GeneralSummaryReportType") == "ProfitAndLossByJob") r.Add(Status(0, "Status OK"), JobReport(rq));
                else if (kind.EndsWith("Query"))
                {
                    var type = kind.Substring(0, kind.Length - 5);
                    var names = rq.Elements("FullName").Concat(rq.Elements("ListID")).Concat(rq.Elements("TxnID")).Select(e => e.Value).ToList();
                    var found = held.Where(h => h.Key == type || type == "Item" && h.Key.StartsWith("Item")).SelectMany(h => h.Value).Where(x => names.Count == 0 || names.Contains((string)x.Element("FullName")) || names.Contains((string)x.Element("ListID")) || names.Contains((string)x.Element("TxnID"))).ToList();
                    // A name range gives the records from FromName on, in name order, at most MaxReturned of them.
                    var from = (string)rq.Element("NameRangeFilter")?.Element("FromName");
                    // An item query gives the records of each item kind together, as QuickBooks does.
                    if (from != null) found = found.Where(x => string.Compare((string)x.Element("FullName"), from, StringComparison.OrdinalIgnoreCase) >= 0).OrderBy(x => (string)x.Element("FullName"), StringComparer.OrdinalIgnoreCase).Take((int?)rq.Element("MaxReturned") ?? int.MaxValue).OrderBy(x => x.Name.LocalName).ToList();
                    var active = (string)rq.Element("ActiveStatus");
                    if (active == "ActiveOnly" || active == "InactiveOnly") found = found.Where(x => ((string)x.Element("IsActive") == "false") == (active == "InactiveOnly")).ToList();
                    var since = (string)rq.Descendants("FromModifiedDate").FirstOrDefault();
                    if (since != null) found = found.Where(x => string.CompareOrdinal((string)x.Element("TimeModified"), since) >= 0).ToList();
                    // An entity filter keeps the transactions of that customer (vendor, payee).
                    var entity = (string)rq.Element("EntityFilter")?.Element("ListID");
                    if (entity != null) found = found.Where(x => x.Elements().Any(e => e.Name.LocalName.EndsWith("Ref") && (string)e.Element("ListID") == entity)).ToList();
                    var until = (string)rq.Descendants("ToModifiedDate").FirstOrDefault();
                    if (until != null) found = found.Where(x => string.CompareOrdinal(((string)x.Element("TimeModified")).Substring(0, until.Length), until) <= 0).ToList();
                    // An iterator hands the records out MaxReturned at a time; the rest wait under its ID for the next Continue.
                    var it = (string)rq.Attribute("iterator");
                    if (it != null)
                    {
                        var itID = it == "Start" ? Guid.NewGuid().ToString("B") : (string)rq.Attribute("iteratorID");
                        if (it != "Start" && !iterators.TryGetValue(itID, out found)) { r.Add(Status(3170, "The iterator \"" + itID + "\" is not valid.")); rs.Add(MoveStatus(r)); continue; }
                        var max = (int?)rq.Element("MaxReturned") ?? found.Count;
                        iterators[itID] = found.Skip(max).ToList(); found = found.Take(max).ToList();
                        r.Add(new XAttribute("iteratorRemainingCount", iterators[itID].Count), new XAttribute("iteratorID", itID));
                    }
                    if (type == "Host") r.Add(Status(0, "Status OK"), new XElement("HostRet", new XElement("ProductName", "QuickBooks stand-in"), new XElement("SupportedQBXMLVersion", "2.0"), new XElement("SupportedQBXMLVersion", "13.0"), new XElement("QBFileMode", "MultiUser")));
                    else if (found.Count > 0) r.Add(Status(0, "Status OK"), found);
                    else r.Add(Status(1, "A query request did not find a matching object in QuickBooks"));
                }
                else r.Add(Status(0, "Status OK"));
                rs.Add(MoveStatus(r));
            }
            // Each line ends in a line feed, the last one too, as QuickBooks writes it.
            return new XDeclaration("1.0", null, null) + "\n" + new XElement("QBXML", rs) + "\n";
        }
        // The profit and loss by job report: one column per customer:job, as the report's reader takes them (a job's column
        // titled by its name over its parent's, then its parent's own "X - Other" and its "Total X" columns; a customer without
        // jobs titled in the second row only; then TOTAL), and one row per income or cost account with each column's amount.
        // Income is from invoice and sales receipt lines (the item's income account), costs from the lines of bills, checks
        // and card charges that name a customer:job (the line's account or the item's expense account). A modified-date range
        // keeps the transactions modified in it, an entity filter the jobs named.
        private static XElement JobReport(XElement rq)
        {
            string Acct(XElement x, params string[] refs) => refs.Select(n => (string)x?.Descendants(n).FirstOrDefault()?.Element("FullName")).FirstOrDefault(a => a != null);
            XElement Held(string kind, XElement rf) => rf == null ? null : held.Where(h => h.Key.StartsWith(kind)).SelectMany(h => h.Value).FirstOrDefault(x => (string)x.Element("ListID") == (string)rf.Element("ListID"));
            string Job(XElement rf) => rf == null ? null : (string)Held("Customer", rf)?.Element("FullName") ?? (string)rf.Element("FullName");
            var from = (string)rq.Descendants("FromReportModifiedDate").FirstOrDefault();
            var to = (string)rq.Descendants("ToReportModifiedDate").FirstOrDefault();
            var only = rq.Descendants("ReportEntityFilter").Elements("FullName").Select(e => e.Value).ToList();
            var amounts = new List<(bool income, string acct, string job, decimal amt)>();
            foreach (var t in held.Where(h => new[] { "Invoice", "SalesReceipt", "Bill", "Check", "CreditCardCharge" }.Contains(h.Key)).SelectMany(h => h.Value.Select(x => (h.Key, x))))
            {
                var tm = (string)t.x.Element("TimeModified");
                if (from != null && string.CompareOrdinal(tm, from) < 0 || to != null && string.CompareOrdinal(tm.Substring(0, to.Length), to) > 0) continue;
                var income = t.Key == "Invoice" || t.Key == "SalesReceipt";
                foreach (var l in t.x.Elements().Where(e => e.Name.LocalName.EndsWith("LineRet")))
                {
                    var job = Job(income ? t.x.Element("CustomerRef") : l.Element("CustomerRef"));
                    if (job == null || only.Count > 0 && !only.Contains(job)) continue;
                    var item = Held("Item", l.Element("ItemRef"));
                    var acct = income ? Acct(item, "IncomeAccountRef", "AccountRef") ?? "Uncategorized Income" : Acct(l, "AccountRef") ?? Acct(item, "ExpenseAccountRef", "COGSAccountRef", "AccountRef") ?? "Uncategorized Expenses";
                    amounts.Add((income, acct, job, (decimal?)l.Element("Amount") ?? 0));
                }
            }
            // The columns: each customer's jobs, depth first in name order, then its own and its total column.
            var cols = new List<(string t1, string t2, Func<string, bool> of)>();
            var jobs = amounts.Select(a => a.job).Distinct().ToList();
            void Cols(string full, string parent)
            {
                var name = full.Substring(full.LastIndexOf(':') + 1);
                var kids = jobs.SelectMany(j => j.StartsWith(full + ":") ? new[] { full + ":" + j.Substring(full.Length + 1).Split(':')[0] } : new string[0]).Distinct().OrderBy(j => j, StringComparer.OrdinalIgnoreCase).ToList();
                if (kids.Count == 0) { cols.Add((parent == null ? null : name, parent ?? name, j => j == full)); return; }
                foreach (var k in kids) Cols(k, name);
                if (jobs.Contains(full)) cols.Add((name + " - Other", name, j => j == full));
                cols.Add((parent == null ? null : "Total " + name, parent ?? "Total " + name, j => j == full || j.StartsWith(full + ":")));
            }
            foreach (var top in jobs.Select(j => j.Split(':')[0]).Distinct().OrderBy(j => j, StringComparer.OrdinalIgnoreCase)) Cols(top, null);
            cols.Add((null, "TOTAL", j => true));
            var ret = new XElement("ReportRet", new XElement("ReportTitle", "Profit & Loss by Job"), new XElement("NumColumns", cols.Count + 1),
                new XElement("ColDesc", new XAttribute("colID", 1), new XElement("ColTitle", new XAttribute("titleRow", 1)), new XElement("ColTitle", new XAttribute("titleRow", 2)), new XElement("ColType", "Label")),
                cols.Select((c, i) => new XElement("ColDesc", new XAttribute("colID", i + 2), new XElement("ColTitle", new XAttribute("titleRow", 1), c.t1 == null ? null : new XAttribute("value", c.t1)),
                    new XElement("ColTitle", new XAttribute("titleRow", 2), new XAttribute("value", c.t2)), new XElement("ColType", "Amount"))));
            var data = new XElement("ReportData"); int row = 0;
            IEnumerable<XElement> Values(string label, Func<(bool income, string acct, string job, decimal amt), bool> which) => new[] { new XElement("ColData", new XAttribute("colID", 1), new XAttribute("value", label)) }
                .Concat(cols.Select((c, i) => new XElement("ColData", new XAttribute("colID", i + 2), new XAttribute("value", amounts.Where(a => which(a) && c.of(a.job)).Sum(a => a.amt).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture)))));
            foreach (var income in new[] { true, false })
            {
                var section = income ? "Income" : "Expense";
                data.Add(new XElement("TextRow", new XAttribute("rowNumber", ++row), new XAttribute("value", section)));
                foreach (var acct in amounts.Where(a => a.income == income).Select(a => a.acct).Distinct().OrderBy(a => a))
                    data.Add(new XElement("DataRow", new XAttribute("rowNumber", ++row), new XElement("RowData", new XAttribute("rowType", "account"), new XAttribute("value", acct)), Values(acct, a => a.income == income && a.acct == acct)));
                data.Add(new XElement("TotalRow", new XAttribute("rowNumber", ++row), Values("Total " + section, a => a.income == income)));
            }
            ret.Add(data);
            return ret;
        }
        // The name lists share one name space in QuickBooks.
        private static readonly string[] Names = { "Customer", "Vendor", "Employee", "OtherName" };
        // The item kinds share one name space too (an ItemQuery returns every kind).
        private static string Space(string type) => Names.Contains(type) ? "Name" : type.StartsWith("Item") ? "Item" : type;
        private static int next;
        private static readonly Dictionary<string, List<XElement>> iterators = new Dictionary<string, List<XElement>>();
        private static string Stamp() => (DateTime.UtcNow.Ticks / 10000000 - 62135596800L + next).ToString();
        private static XElement Status(int code, string msg) => new XElement("_status", new XAttribute("statusCode", code), new XAttribute("statusSeverity", code == 0 ? "Info" : code == 1 ? "Info" : code < 3000 ? "Warn" : "Error"), new XAttribute("statusMessage", msg));
        private static XElement MoveStatus(XElement r) { var s = r.Element("_status"); s.Remove(); foreach (var a in s.Attributes()) r.Add(new XAttribute(a)); return r; }
    }
}
