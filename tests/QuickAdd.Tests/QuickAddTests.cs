using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Linq;
using Xunit;

// QuickAdd (036) started as the Outlook add-in starts it: it reads ResultsQuickAdd_<user>.XML beside
// the INI and posts it to the site's ResultsQuickAdd web service. The service here is a listener on
// 127.0.0.1 that records the SOAP call and answers with the count the test gives.
public class QuickAddTests
{
    static readonly XNamespace Ns = "http://tempuri.org/ElriVia/ResultsQuickAdd";

    class Service : IDisposable
    {
        readonly HttpListener listener = new HttpListener();
        public readonly string Url;
        public XElement Call;

        public Service(int answer)
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = "http://127.0.0.1:" + port + "/ResultsQuickAdd.asmx";
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            listener.BeginGetContext(ar =>
            {
                var ctx = listener.EndGetContext(ar);
                Call = XDocument.Load(ctx.Request.InputStream).Descendants(Ns + "AddToResults").Single();
                var reply = "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>" +
                    "<AddToResultsResponse xmlns=\"" + Ns.NamespaceName + "\"><AddToResultsResult>" + answer + "</AddToResultsResult><iType>" +
                    (string)Call.Element(Ns + "iType") + "</iType></AddToResultsResponse></soap:Body></soap:Envelope>";
                var bytes = System.Text.Encoding.UTF8.GetBytes(reply);
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }, null);
        }

        public void Dispose() { listener.Close(); }
    }

    // Runs StartUp.Main and closes each dialog it shows, returning "title label | explain label".
    static List<string> Run(params string[] args)
    {
        var shown = new List<string>();
        EventHandler idle = (s, e) =>
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToList())
            {
                shown.Add(f.Controls["lblQuickAdd"].Text + " | " + f.Controls["lblExplain"].Text);
                f.Close();
            }
        };
        Application.Idle += idle;
        try { QuickAdd.StartUp.Main(args); }
        finally { Application.Idle -= idle; }
        return shown;
    }

    static string Folder()
    {
        var dir = Path.Combine(Path.GetTempPath(), "qa" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        return dir;
    }

    // The add-in writes each value on its own line between its tags.
    static string Tag(string name, string value) { return "<" + name + ">\r\n" + value + "\r\n</" + name + ">\r\n"; }

    static string Args(string dir, out string xml)
    {
        xml = Path.Combine(dir, "ResultsQuickAdd_JSMITH.XML");
        return "-INI=" + dir.Replace('/', '\\') + "\\results.ini";
    }

    [Fact]
    public void SelectedMailIsPostedWithEncodedLoginAndTheFileRemoved()
    {
        string dir = Folder(), xml;
        string ini = Args(dir, out xml);
        using (var service = new Service(1))
        {
            File.WriteAllText(xml, "<XML>\r\n" + Tag("WebService", service.Url) + Tag("DoWhat", "EMailInActivity") +
                "<DMARequest requestID=\"551149\" statusCode=\"0\"> \r\n<AnEMail>\r\n" + Tag("Time", "March 02, 2024 10:15:00") +
                Tag("Subject", "Quote &amp; terms") + Tag("From", "ann@example.com") + Tag("Body", "Hello&#13;&#10;\r\nsee &lt;attached&gt;") +
                Tag("DoWhat", "EMailInActivity") + "</AnEMail>\r\n</DMARequest>\r\n</XML>\r\n");

            var shown = Run("/USERID:jsmith", "/PW:Secret1", "/", ini, "-QA=Y");

            Assert.Equal(new[] { "Message successfully added to Results. | " }, shown);
            // Two digits a character, its code less 27: J = 74 gives 47.
            Assert.Equal("475650465745", (string)service.Call.Element(Ns + "UserName"));
            Assert.Equal("56424055425722", (string)service.Call.Element(Ns + "UserPW"));
            Assert.Equal("0", (string)service.Call.Element(Ns + "iType"));
            var mail = service.Call.Element(Ns + "MsgXML").Descendants("ANEMAIL").Single();
            Assert.Equal("Quote & terms", mail.Element("SUBJECT").Value.Trim());
            Assert.Equal("see <attached>", mail.Element("BODY").Value.Trim().Split('\n').Last());
            Assert.False(File.Exists(xml));
        }
    }

    [Fact]
    public void RefusedLoginAndPartialAddGiveTheirMessages()
    {
        string dir = Folder(), xml;
        string ini = Args(dir, out xml);
        string contacts = "<XML>\r\n" + Tag("WebService", "{0}") + Tag("DoWhat", "AddContact") +
            "<AContact>\r\n" + Tag("FirstName", "Ann") + "</AContact>\r\n<AContact>\r\n" + Tag("FirstName", "Bob") + "</AContact>\r\n</XML>\r\n";
        using (var service = new Service(-1))
        {
            File.WriteAllText(xml, string.Format(contacts, service.Url));
            var shown = Run("/USERID:jsmith", "/PW:wrong", "/", ini);
            Assert.Equal("2", (string)service.Call.Element(Ns + "iType"));
            Assert.Equal(new[] { "Failed to add selected records to Results. | Invalid login credentials. Check the Quick-Add Configuration screen for valid Login User Name and Password." }, shown);
        }
        using (var service = new Service(1))
        {
            File.WriteAllText(xml, string.Format(contacts, service.Url));
            var shown = Run("/USERID:jsmith", "/PW:x", "/", ini);
            Assert.Single(shown);
            Assert.StartsWith("Successfully added 1 of 2 selected contacts to Results. | Added 1 of 2 selected contacts to Results.", shown[0]);
        }
    }

    [Fact]
    public void MissingOrCalendarFileGivesItsMessage()
    {
        string dir = Folder(), xml;
        string ini = Args(dir, out xml);
        var missing = Run("/USERID:jsmith", "/PW:x", "/", ini);
        Assert.Single(missing);
        Assert.Contains("The application is unable to read the XML file.", missing[0]);
        Assert.Contains("UserID:  JSMITH", missing[0]);

        File.WriteAllText(xml, "<XML>\r\n" + Tag("WebService", "http://127.0.0.1:1/ResultsQuickAdd.asmx") + Tag("DoWhat", "AddCalendar") + "</XML>\r\n");
        var calendar = Run("/USERID:jsmith", "/PW:x", "/", ini);
        Assert.Equal(new[] { "Quick-Add for the Web does not support calendar entries. | This functionality is slated for a future release." }, calendar);
        Assert.False(File.Exists(xml));
    }
}
