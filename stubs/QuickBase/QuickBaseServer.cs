// Stand-in for the QuickBase XML API that 014's QuickBaseClient calls: API_Authenticate hands out a
// ticket for the one configured account, API_DoQuery returns a table's records whose field 1 (date
// created, milliseconds since 1970 UTC) lies in the query's {1.OAF.'…'}AND{1.OBF.'…'} range.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml.Linq;

namespace QuickBaseStandIn
{
    public class QuickBaseServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly string username, password;
        private readonly HashSet<string> tickets = new HashSet<string>();
        /// <summary>Records per database id; each record's first element is its date created.</summary>
        public readonly Dictionary<string, List<XElement>> Tables = new Dictionary<string, List<XElement>>();

        /// <param name="prefix">Such as http://127.0.0.1:8089/db/</param>
        public QuickBaseServer(string prefix, string username, string password)
        {
            this.username = username;
            this.password = password;
            listener.Prefixes.Add(prefix);
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void AddRecord(string database, DateTime created, params (string field, string value)[] fields)
        {
            var record = new XElement("record", new XElement("date_created", new DateTimeOffset(created.ToUniversalTime()).ToUnixTimeMilliseconds()));
            record.Add(fields.Select(f => new XElement(f.field, f.value)));
            if (!Tables.ContainsKey(database)) Tables[database] = new List<XElement>();
            Tables[database].Add(record);
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try { context = listener.GetContext(); } catch (HttpListenerException) { return; } catch (ObjectDisposedException) { return; }
                var request = XElement.Parse(new StreamReader(context.Request.InputStream).ReadToEnd());
                string database = context.Request.Url.Segments.Last();
                var reply = new XElement("qdbapi", new XElement("action", context.Request.Headers["QUICKBASE-ACTION"]));
                switch (context.Request.Headers["QUICKBASE-ACTION"])
                {
                    case "API_Authenticate":
                        if ((string)request.Element("username") == username && (string)request.Element("password") == password)
                        {
                            string ticket = Guid.NewGuid().ToString("N");
                            lock (tickets) tickets.Add(ticket);
                            reply.Add(new XElement("errcode", 0), new XElement("ticket", ticket));
                        }
                        else reply.Add(new XElement("errcode", 20), new XElement("errtext", "Unknown username/password"));
                        break;
                    case "API_DoQuery":
                        bool known;
                        lock (tickets) known = tickets.Contains((string)request.Element("ticket") ?? "");
                        if (!known) { reply.Add(new XElement("errcode", 4), new XElement("errtext", "User not authorized")); break; }
                        var range = Regex.Matches((string)request.Element("query"), @"'(\d\d-\d\d-\d{4} \d\d:\d\d)").Cast<Match>()
                            .Select(m => new DateTimeOffset(DateTime.SpecifyKind(DateTime.ParseExact(m.Groups[1].Value, "MM-dd-yyyy HH:mm", CultureInfo.InvariantCulture), DateTimeKind.Utc)).ToUnixTimeMilliseconds()).ToArray();
                        reply.Add(new XElement("errcode", 0));
                        List<XElement> records;
                        if (Tables.TryGetValue(database, out records))
                            reply.Add(records.Where(r => { long t = (long)r.Elements().First(); return t >= range[0] && t <= range[1] + 59999; }));
                        break;
                    default:
                        reply.Add(new XElement("errcode", 3), new XElement("errtext", "Unknown action"));
                        break;
                }
                byte[] body = Encoding.UTF8.GetBytes(reply.ToString(SaveOptions.DisableFormatting));
                context.Response.ContentType = "application/xml";
                context.Response.ContentLength64 = body.Length;
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            listener.Close();
        }

        /// <summary>
        /// QuickBaseStandIn PREFIX USERNAME PASSWORD [FOLDER]: serves FOLDER/DBID.xml, each a list of
        /// record elements, until Enter is pressed.
        /// </summary>
        public static void Main(string[] args)
        {
            using (var server = new QuickBaseServer(args[0], args[1], args[2]))
            {
                if (args.Length > 3)
                    foreach (string file in Directory.GetFiles(args[3], "*.xml"))
                        server.Tables[Path.GetFileNameWithoutExtension(file)] = XElement.Load(file).Elements("record").ToList();
                Console.WriteLine("QuickBase stand-in on " + args[0]);
                Console.ReadLine();
            }
        }
    }
}
