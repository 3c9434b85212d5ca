// Stand-in for the QuickBooks qbXML request processor (QBXMLRP2Lib). QuickBooks is a host program, so this is a plain
// stand-in: it opens no company file and answers qbXML requests from the records it holds. An ...AddRq stores the
// record (with a new ListID/TxnID) and a ...QueryRq returns the stored records of that type.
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
            var msgs = XDocument.Parse(inputRequest).Descendants("QBXMLMsgsRq").FirstOrDefault();
            foreach (var rq in msgs?.Elements() ?? Enumerable.Empty<XElement>())
            {
                var name = rq.Name.LocalName; if (!name.EndsWith("Rq")) continue;
                var kind = name.Substring(0, name.Length - 2);
                var r = new XElement(kind + "Rs", new XAttribute("requestID", (string)rq.Attribute("requestID") ?? "0"));
                if (kind.EndsWith("Add"))
                {
                    var type = kind.Substring(0, kind.Length - 3);
                    var data = rq.Element(kind) ?? new XElement(kind);
                    var ret = new XElement(type + "Ret", new XElement(type.Contains("Invoice") || type.Contains("Order") || type.Contains("Payment") || type.Contains("Bill") || type.Contains("Check") || type.Contains("Receipt") || type.Contains("Estimate") ? "TxnID" : "ListID", Guid.NewGuid().ToString("N").Substring(0, 16)),
                        new XElement("TimeCreated", DateTime.Now.ToString("s")), new XElement("EditSequence", "1"), data.Elements());
                    if (!held.TryGetValue(type, out var list)) held[type] = list = new List<XElement>();
                    list.Add(ret); r.Add(Status(0, "Status OK"), ret);
                }
                else if (kind.EndsWith("Query"))
                {
                    var type = kind.Substring(0, kind.Length - 5);
                    if (type == "Host") r.Add(Status(0, "Status OK"), new XElement("HostRet", new XElement("ProductName", "QuickBooks stand-in"), new XElement("SupportedQBXMLVersion", "2.0"), new XElement("SupportedQBXMLVersion", "13.0"), new XElement("QBFileMode", "MultiUser")));
                    else if (held.TryGetValue(type, out var list) && list.Count > 0) r.Add(Status(0, "Status OK"), list);
                    else r.Add(Status(1, "A query request did not find a matching object in QuickBooks"));
                }
                else r.Add(Status(0, "Status OK"));
                rs.Add(MoveStatus(r));
            }
            return new XDeclaration("1.0", null, null) + "\n" + new XElement("QBXML", rs);
        }
        private static XElement Status(int code, string msg) => new XElement("_status", new XAttribute("statusCode", code), new XAttribute("statusSeverity", code == 0 ? "Info" : "Warn"), new XAttribute("statusMessage", msg));
        private static XElement MoveStatus(XElement r) { var s = r.Element("_status"); s.Remove(); foreach (var a in s.Attributes()) r.Add(new XAttribute(a)); return r; }
    }
}
