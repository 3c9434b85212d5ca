// Stand-in for the TSheets REST API v1 (the outside time-tracking service that 061's clsTSheets calls).
// An HttpListener on 127.0.0.1 keeps users, jobcodes, timesheets and the other object lists in memory:
// POST/PUT {"data":[...]} add or edit, GET lists with the filters ids, user_ids, usernames, on_the_clock,
// answering in TSheets' result shapes. Any bearer token is taken; a request without one gets 401.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json.Linq;

namespace TSheets.StandIn
{
    public class TSheetsServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly Dictionary<string, SortedDictionary<int, JObject>> _lists = new Dictionary<string, SortedDictionary<int, JObject>>();
        private int _nextId = 1000;
        public string BaseUri { get; }
        public List<string> Requests { get; } = new List<string>();

        public TSheetsServer(int port)
        {
            BaseUri = "http://127.0.0.1:" + port + "/api/v1";
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/api/v1/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public SortedDictionary<int, JObject> List(string name)
        {
            lock (_lists)
            {
                if (!_lists.TryGetValue(name, out var list)) _lists[name] = list = new SortedDictionary<int, JObject>();
                return list;
            }
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                try { Answer(ctx); } catch (Exception ex) { Write(ctx, 500, new JObject(new JProperty("error", ex.Message))); }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            var name = ctx.Request.Url.AbsolutePath.Substring("/api/v1/".Length).Trim('/');
            lock (Requests) Requests.Add(ctx.Request.HttpMethod + " " + name + ctx.Request.Url.Query);
            if (!(ctx.Request.Headers["Authorization"] ?? "").StartsWith("Bearer ") || ctx.Request.Headers["Authorization"].Length <= 7)
            {
                Write(ctx, 401, new JObject(new JProperty("error", new JObject(new JProperty("code", 401), new JProperty("message", "Unauthorized")))));
                return;
            }
            var list = List(name);
            var results = new JObject();
            if (ctx.Request.HttpMethod == "GET")
            {
                var q = ctx.Request.QueryString;
                IEnumerable<JObject> rows;
                lock (list) rows = list.Values.ToList();
                if (q["ids"] != null) rows = rows.Where(r => q["ids"].Split(',').Contains((string)r["id"]));
                if (q["user_ids"] != null) rows = rows.Where(r => q["user_ids"].Split(',').Contains((string)r["user_id"]));
                if (q["usernames"] != null) rows = rows.Where(r => q["usernames"].Split(',').Contains((string)r["username"]));
                if (q["on_the_clock"] == "yes") rows = rows.Where(r => string.IsNullOrEmpty((string)r["end"]));
                var found = new JObject(rows.Select(r => new JProperty((string)r["id"], r)));
                var jobcodes = new JObject(rows.Where(r => r["jobcode_id"] != null).Select(r => (int)r["jobcode_id"]).Distinct()
                    .Where(id => List("jobcodes").ContainsKey(id)).Select(id => new JProperty(id.ToString(), List("jobcodes")[id])));
                Write(ctx, 200, new JObject(new JProperty("results", new JObject(new JProperty(name == "current_user" ? "users" : name, found))), // current_user answers as a users list
                    new JProperty("more", false), new JProperty("supplemental_data", new JObject(new JProperty("jobcodes", jobcodes)))));
                return;
            }
            var body = JObject.Parse(new StreamReader(ctx.Request.InputStream).ReadToEnd());
            var answered = new JObject();
            int n = 0;
            foreach (JObject item in body["data"])
            {
                n++;
                JObject row;
                lock (list)
                {
                    if (ctx.Request.HttpMethod == "PUT")
                    {
                        if (!list.TryGetValue((int)item["id"], out row)) { answered[n.ToString()] = new JObject(new JProperty("_status_code", 417), new JProperty("_status_message", "Expectation Failed"), new JProperty("_status_extra", "Not found")); continue; }
                        row.Merge(item);
                    }
                    else
                    {
                        row = (JObject)item.DeepClone();
                        row["id"] = Interlocked.Increment(ref _nextId);
                        list[(int)row["id"]] = row;
                    }
                }
                var answer = (JObject)row.DeepClone();
                answer["_status_code"] = 200;   // an add answers 200 Created, as the callers check
                answer["_status_message"] = ctx.Request.HttpMethod == "PUT" ? "OK" : "Created";
                answered[n.ToString()] = answer;
            }
            Write(ctx, 200, new JObject(new JProperty("results", new JObject(new JProperty(name, answered)))));
        }

        private static void Write(HttpListenerContext ctx, int status, JObject json)
        {
            var bytes = Encoding.UTF8.GetBytes(json.ToString());
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/json";
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        public void Dispose() => _listener.Close();

        // As a program: TSheets.StandIn.exe <port> (INI TSHEETS_BASEURI=http://127.0.0.1:<port>/api/v1).
        static void Main(string[] args)
        {
            Console.WriteLine("Serving " + new TSheetsServer(int.Parse(args[0])).BaseUri);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
