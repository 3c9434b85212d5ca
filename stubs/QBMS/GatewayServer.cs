// Stand-in for the QuickBooks Merchant Services card gateway (j/AppGateway), the outside service behind 061's
// ConstantContact.QBMS_SendRequest (appSetting QBMSUrl points it here). An HttpListener on 127.0.0.1 takes a
// QBMSXML request: the sign-on must carry the merchant's application login and connection ticket, and a
// CustomerCreditCardChargeRq is approved when the card number passes the Luhn check, the card has not expired
// and the amount is above 0; else it is declined. Approved charges are kept in Charges.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Security;
using System.Text;
using System.Threading;
using System.Xml;

namespace QBMS.StandIn
{
    public class GatewayServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _appLogin, _ticket;
        private int _trans = 1000;
        public readonly List<string> Charges = new List<string>();
        public string Url { get; }

        public GatewayServer(int port, string appLogin, string connectionTicket)
        {
            _appLogin = appLogin; _ticket = connectionTicket;
            Url = "http://127.0.0.1:" + port + "/j/AppGateway";
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/j/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                string reply;
                try { reply = Answer(new StreamReader(ctx.Request.InputStream).ReadToEnd()); }
                catch (XmlException e) { reply = "<?xml version=\"1.0\"?><QBMSXML><SignonMsgsRs><SignonDesktopRs statusCode=\"2\" statusMessage=\"" + SecurityElement.Escape(e.Message) + "\"/></SignonMsgsRs></QBMSXML>"; }
                var bytes = Encoding.UTF8.GetBytes(reply);
                ctx.Response.ContentType = "application/x-qbmsxml";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        private string Answer(string request)
        {
            var doc = new XmlDocument();
            doc.LoadXml(request);
            string Get(XmlNode n, string name) => n?.SelectSingleNode(name)?.InnerText ?? "";
            var signon = doc.SelectSingleNode("/QBMSXML/SignonMsgsRq/SignonDesktopRq");
            var sb = new StringBuilder("<?xml version=\"1.0\"?><QBMSXML><SignonMsgsRs>");
            if (Get(signon, "ApplicationLogin") != _appLogin || Get(signon, "ConnectionTicket") != _ticket)
                return sb.Append("<SignonDesktopRs statusCode=\"2000\" statusMessage=\"The authentication failed.\" statusSeverity=\"ERROR\"/></SignonMsgsRs></QBMSXML>").ToString();
            sb.Append("<SignonDesktopRs statusCode=\"0\" statusSeverity=\"INFO\"><ServerDateTime>" + DateTime.Now.ToString("s") + "</ServerDateTime></SignonDesktopRs></SignonMsgsRs><QBMSXMLMsgsRs>");
            foreach (XmlNode rq in doc.SelectNodes("/QBMSXML/QBMSXMLMsgsRq/CustomerCreditCardChargeRq"))
            {
                decimal.TryParse(Get(rq, "Amount"), NumberStyles.Number, CultureInfo.InvariantCulture, out var amount);
                int.TryParse(Get(rq, "ExpirationMonth"), out var month);
                int.TryParse(Get(rq, "ExpirationYear"), out var year);
                var expired = month < 1 || month > 12 || new DateTime(Math.Max(year, 1), month < 1 || month > 12 ? 1 : month, 1).AddMonths(1) <= DateTime.Today;
                if (!Luhn(Get(rq, "CreditCardNumber")) || expired || amount <= 0)
                {
                    sb.Append("<CustomerCreditCardChargeRs statusCode=\"10401\" statusMessage=\"Request was declined.\" statusSeverity=\"ERROR\"/>");
                    continue;
                }
                var id = Interlocked.Increment(ref _trans);
                lock (Charges) Charges.Add(Get(rq, "NameOnCard") + " " + amount.ToString("0.00", CultureInfo.InvariantCulture));
                sb.Append("<CustomerCreditCardChargeRs statusCode=\"0\" statusMessage=\"Status OK\" statusSeverity=\"INFO\">" +
                    "<CreditCardTransID>YY" + id + "</CreditCardTransID><AuthorizationCode>" + (id % 1000000).ToString("000000") + "</AuthorizationCode>" +
                    "<AVSStreet>" + (Get(rq, "CreditCardAddress") == "" ? "NotAvailable" : "Pass") + "</AVSStreet><AVSZip>" + (Get(rq, "CreditCardPostalCode") == "" ? "NotAvailable" : "Pass") + "</AVSZip>" +
                    "<CardSecurityCodeMatch>" + (Get(rq, "CardSecurityCode") == "" ? "NotAvailable" : "Pass") + "</CardSecurityCodeMatch>" +
                    "<MerchantAccountNumber>" + SecurityElement.Escape(_appLogin) + "</MerchantAccountNumber><ReconBatchID>" + DateTime.Today.ToString("yyyyMMdd") + "</ReconBatchID>" +
                    "<PaymentGroupingCode>5</PaymentGroupingCode><PaymentStatus>Completed</PaymentStatus><TxnAuthorizationTime>" + DateTime.Now.ToString("s") + "</TxnAuthorizationTime>" +
                    "<TxnAuthorizationStamp>" + id + "</TxnAuthorizationStamp><ClientTransID>" + SecurityElement.Escape(Get(rq, "TransRequestID")) + "</ClientTransID></CustomerCreditCardChargeRs>");
            }
            return sb.Append("</QBMSXMLMsgsRs></QBMSXML>").ToString();
        }

        private static bool Luhn(string number)
        {
            int sum = 0, n = 0;
            for (int i = number.Length - 1; i >= 0; i--, n++)
            {
                if (!char.IsDigit(number[i])) return false;
                int d = (number[i] - '0') * (n % 2 == 1 ? 2 : 1);
                sum += d > 9 ? d - 9 : d;
            }
            return n >= 12 && sum % 10 == 0;
        }

        public void Dispose() => _listener.Close();

        // As a program: QBMS.StandIn.exe <port> <application login> <connection ticket> (Results_ERP_Settings' QBMS_AppLogin, QBMS_ConnectionTicket).
        static void Main(string[] args)
        {
            new GatewayServer(int.Parse(args[0]), args[1], args[2]);
            Console.WriteLine("Serving the card gateway on 127.0.0.1");
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
