// Stand-in for the Constant Contact e-mail marketing web service (the calls 028's ConstContact module makes under
// /ws/customers/{user}/): an HttpListener on 127.0.0.1 keeps one account's contact lists and contacts in memory.
// GET lists answers an Atom feed a page at a time (a rel="next" link while more follow), POST lists creates a list from
// the posted Atom entry and answers the new entry, DELETE lists/{id} removes a list, and POST activities with
// activityType=SV_ADD adds the CSV data's contacts (header line first) to each list named in lists.
// Requests need Basic credentials "{api key}%{user}" and the account's password; others get 401.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Text;
using System.Threading;
using System.Web;
using System.Xml.Linq;

namespace ConstantContact.StandIn
{
    public class ConstantContactServer : IDisposable
    {
        public class ContactList { public string Name; public HashSet<string> Members = new HashSet<string>(StringComparer.OrdinalIgnoreCase); }

        private const int PageSize = 2;
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _user, _password;
        private int _nextId = 1;
        public string BaseUri { get; }
        public SortedDictionary<int, ContactList> Lists { get; } = new SortedDictionary<int, ContactList>();
        public Dictionary<string, Dictionary<string, string>> Contacts { get; } = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
        public List<string> Requests { get; } = new List<string>();

        public ConstantContactServer(int port, string user, string password)
        {
            _user = user; _password = password;
            BaseUri = "http://127.0.0.1:" + port;
            _listener.Prefixes.Add(BaseUri + "/ws/customers/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public int AddList(string name)
        {
            lock (Lists) { Lists[_nextId] = new ContactList { Name = name }; return _nextId++; }
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                try { lock (Lists) Answer(ctx); } catch (Exception ex) { Write(ctx, 500, "<error>" + SecurityElement.Escape(ex.Message) + "</error>"); }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            var req = ctx.Request;
            var path = req.Url.AbsolutePath.TrimEnd('/').Split('/');   // "", ws, customers, {user}, lists|activities, {id}
            var auth = req.Headers["Authorization"] ?? "";
            var login = auth.StartsWith("Basic ") ? Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6))) : "";
            if (!login.EndsWith("%" + _user + ":" + _password) || path.Length < 5 || path[3] != _user)
            {
                ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=\"Constant Contact\"");
                Write(ctx, 401, "<error>Unauthorized</error>");
                return;
            }
            var body = req.HttpMethod == "POST" ? new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd() : "";
            Requests.Add(req.HttpMethod + " " + string.Join("/", path.Skip(4)) + req.Url.Query);
            var listsUri = BaseUri + "/ws/customers/" + _user + "/lists";
            if (path[4] == "lists" && path.Length == 5 && req.HttpMethod == "GET")
            {
                int.TryParse(req.QueryString["next"], out var from);
                var page = Lists.Where(l => l.Key >= from).Take(PageSize + 1).ToList();
                XNamespace a = "http://www.w3.org/2005/Atom";
                var feed = new XElement(a + "feed", new XElement(a + "id", listsUri), new XElement(a + "title", new XAttribute("type", "text"), "Contact Lists"),
                    new XElement(a + "link", new XAttribute("href", listsUri)));
                if (page.Count > PageSize) feed.Add(new XElement(a + "link", new XAttribute("href", listsUri + "?next=" + page[PageSize].Key), new XAttribute("rel", "next")));
                foreach (var l in page.Take(PageSize)) feed.Add(Entry(listsUri, l.Key, l.Value));
                Write(ctx, 200, feed.ToString());
            }
            else if (path[4] == "lists" && path.Length == 5 && req.HttpMethod == "POST")
            {
                var name = XElement.Parse(body).Descendants().First(e => e.Name.LocalName == "Name").Value;
                var id = AddList(name);
                Write(ctx, 201, Entry(listsUri, id, Lists[id]).ToString());
            }
            else if (path[4] == "lists" && path.Length == 6 && req.HttpMethod == "DELETE")
                Write(ctx, Lists.Remove(int.Parse(path[5])) ? 200 : 404, "");
            else if (path[4] == "activities" && req.HttpMethod == "POST")
            {
                var form = HttpUtility.ParseQueryString(body);
                if (form["activityType"] != "SV_ADD") { Write(ctx, 400, "<error>activityType</error>"); return; }
                var lines = form["data"].Split('\n').Where(l => l.Trim() != "").Select(Csv).ToList();
                var lists = form.GetValues("lists").Select(u => Lists[int.Parse(u.Substring(u.LastIndexOf('/') + 1))]).ToList();
                foreach (var rec in lines.Skip(1))
                {
                    var contact = new Dictionary<string, string>();
                    for (int i = 0; i < lines[0].Count && i < rec.Count; i++) contact[lines[0][i]] = rec[i];
                    Contacts[rec[0]] = contact;
                    foreach (var l in lists) l.Members.Add(rec[0]);
                }
                Write(ctx, 201, "<entry xmlns=\"http://www.w3.org/2005/Atom\"><id>" + BaseUri + "/ws/customers/" + _user + "/activities/" + Requests.Count + "</id><title type=\"text\">SV_ADD</title></entry>");
            }
            else Write(ctx, 404, "<error>Not Found</error>");
        }

        private static XElement Entry(string listsUri, int id, ContactList l)
        {
            XNamespace a = "http://www.w3.org/2005/Atom", c = "http://ws.constantcontact.com/ns/1.0/";
            return new XElement(a + "entry", new XElement(a + "link", new XAttribute("href", listsUri + "/" + id), new XAttribute("rel", "edit")),
                new XElement(a + "id", listsUri + "/" + id), new XElement(a + "title", new XAttribute("type", "text"), l.Name),
                new XElement(a + "content", new XAttribute("type", "application/vnd.ctct+xml"),
                    new XElement(c + "ContactList", new XAttribute("id", listsUri + "/" + id), new XElement(c + "Name", l.Name), new XElement(c + "ContactCount", l.Members.Count))));
        }

        // One CSV record: commas split fields, double quotes enclose a field that may hold commas.
        private static List<string> Csv(string line)
        {
            var fields = new List<string>();
            var cur = new StringBuilder();
            bool quoted = false;
            foreach (var ch in line)
                if (ch == '"') quoted = !quoted;
                else if (ch == ',' && !quoted) { fields.Add(cur.ToString()); cur.Clear(); }
                else cur.Append(ch);
            fields.Add(cur.ToString());
            return fields;
        }

        private static void Write(HttpListenerContext ctx, int status, string xml)
        {
            var bytes = Encoding.UTF8.GetBytes(xml);
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/atom+xml";
            ctx.Response.KeepAlive = false;
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        public void Dispose() => _listener.Close();

        // As a program: ConstantContact.StandIn.exe <port> <user> <password> (INI CC_BASEURI=http://127.0.0.1:<port>; the
        // program's Constant Contact user name and password).
        static void Main(string[] args)
        {
            Console.WriteLine("Serving " + new ConstantContactServer(int.Parse(args[0]), args[1], args[2]).BaseUri);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
