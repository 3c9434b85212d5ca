// Stand-in for IIS: an HttpListener on 127.0.0.1 hands each request to ASP.NET's own runtime
// (ApplicationHost + a SimpleWorkerRequest) in the site's application domain.
// Usage: mono WebHost.exe <site folder> [port]   (WebHost.exe must also lie in <site folder>/bin)
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Threading;
using System.Web;
using System.Web.Hosting;

public static class WebHostProgram
{
    public static int Main(string[] args)
    {
        string dir = Path.GetFullPath(args[0]);
        int port = args.Length > 1 ? int.Parse(args[1]) : 8080;
        var host = (AppHost)ApplicationHost.CreateApplicationHost(typeof(AppHost), "/", dir);
        var listener = new HttpListener();
        listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        listener.Start();
        Console.WriteLine("Serving " + dir + " on http://127.0.0.1:" + port + "/");
        while (true)
        {
            var ctx = listener.GetContext();
            ThreadPool.QueueUserWorkItem(_ => Serve(host, ctx));
        }
    }

    static void Serve(AppHost host, HttpListenerContext ctx)
    {
        try
        {
            var req = ctx.Request;
            var body = new MemoryStream();
            req.InputStream.CopyTo(body);
            var headers = new List<string>();
            foreach (string name in req.Headers.AllKeys) { headers.Add(name); headers.Add(req.Headers[name]); }
            var result = host.Process(req.HttpMethod, Uri.UnescapeDataString(req.Url.AbsolutePath), req.Url.Query.TrimStart('?'),
                headers.ToArray(), body.ToArray(), req.RemoteEndPoint.Address.ToString(), req.LocalEndPoint.Port);
            ctx.Response.StatusCode = result.Status;
            for (int i = 0; i < result.Headers.Length; i += 2)
            {
                string name = result.Headers[i], value = result.Headers[i + 1];
                if (name.Equals("Content-Length", StringComparison.OrdinalIgnoreCase) || name.Equals("Transfer-Encoding", StringComparison.OrdinalIgnoreCase)) continue;
                if (name.Equals("Content-Type", StringComparison.OrdinalIgnoreCase)) ctx.Response.ContentType = value;
                else if (name.Equals("Set-Cookie", StringComparison.OrdinalIgnoreCase)) ctx.Response.AppendHeader(name, value);   // each cookie its own line (AddHeader keeps only the last)
                else ctx.Response.AddHeader(name, value);
            }
            ctx.Response.ContentLength64 = result.Body.Length;
            ctx.Response.OutputStream.Write(result.Body, 0, result.Body.Length);
        }
        catch (Exception ex)
        {
            Console.Error.WriteLine(ex);
            try { ctx.Response.StatusCode = 500; } catch { }
        }
        finally { try { ctx.Response.Close(); } catch { } }
    }
}

[Serializable]
public class HostResponse
{
    public int Status = 200;
    public string[] Headers;
    public byte[] Body;
}

public class AppHost : MarshalByRefObject
{
    public override object InitializeLifetimeService() { return null; }

    public HostResponse Process(string verb, string path, string query, string[] headers, byte[] body, string remote, int port = 80)
    {
        var wr = new ListenerWorkerRequest(verb, path.TrimStart('/'), query, headers, body, remote, port);
        HttpRuntime.ProcessRequest(wr);
        wr.Done.WaitOne();
        return wr.Result();
    }
}

class ListenerWorkerRequest : SimpleWorkerRequest
{
    readonly string verb, remote;
    readonly int port;
    readonly string[] headers;
    readonly byte[] body;
    int status = 200;
    readonly List<string> responseHeaders = new List<string>();
    readonly MemoryStream output = new MemoryStream();
    public readonly ManualResetEvent Done = new ManualResetEvent(false);

    public ListenerWorkerRequest(string verb, string page, string query, string[] headers, byte[] body, string remote, int port = 80)
        : base(page, query, TextWriter.Null)
    {
        this.verb = verb; this.headers = headers; this.body = body; this.remote = remote; this.port = port;
        // The file path ends at the first .aspx/.asmx/.ashx/.axd segment; the rest is path info (page methods: X.aspx/Method).
        var m = System.Text.RegularExpressions.Regex.Match(page, @"^[^?]*?\.(aspx|asmx|ashx|axd)(?=/)", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
        file = "/" + (m.Success ? m.Value : page); pathInfo = m.Success ? page.Substring(m.Length) : "";
    }

    readonly string file, pathInfo;
    public override string GetUriPath() { return file + pathInfo; }
    public override string GetFilePath() { return file; }
    public override string GetPathInfo() { return pathInfo; }
    public override string GetFilePathTranslated() { return Path.Combine(HttpRuntime.AppDomainAppPath, file.TrimStart('/')); }

    public HostResponse Result() { return new HostResponse { Status = status, Headers = responseHeaders.ToArray(), Body = output.ToArray() }; }

    string Header(string name)
    {
        for (int i = 0; i < headers.Length; i += 2) if (string.Equals(headers[i], name, StringComparison.OrdinalIgnoreCase)) return headers[i + 1];
        return null;
    }

    public override string GetHttpVerbName() { return verb; }
    public override string GetRemoteAddress() { return remote; }
    public override string GetLocalAddress() { return "127.0.0.1"; }
    // IIS's APPL_PHYSICAL_PATH: the site folder (061 ErrorLog writes temp/WebErrorLog.log under it).
    public override string GetServerVariable(string name) { return name == "APPL_PHYSICAL_PATH" ? HttpRuntime.AppDomainAppPath.TrimEnd('/') + "/" : base.GetServerVariable(name); }
    public override int GetLocalPort() { return port; }
    public override string GetKnownRequestHeader(int index) { return Header(GetKnownRequestHeaderName(index)); }
    public override string GetUnknownRequestHeader(string name) { return Header(name); }
    public override string[][] GetUnknownRequestHeaders()
    {
        var list = new List<string[]>();
        for (int i = 0; i < headers.Length; i += 2)
            if (GetKnownRequestHeaderIndex(headers[i]) < 0) list.Add(new[] { headers[i], headers[i + 1] });
        return list.ToArray();
    }
    public override byte[] GetPreloadedEntityBody() { return body; }
    public override bool IsEntireEntityBodyIsPreloaded() { return true; }
    public override int GetPreloadedEntityBodyLength() { return body.Length; }
    public override void SendStatus(int statusCode, string statusDescription) { status = statusCode; }
    public override void SendKnownResponseHeader(int index, string value) { responseHeaders.Add(GetKnownResponseHeaderName(index)); responseHeaders.Add(value); }
    public override void SendUnknownResponseHeader(string name, string value) { responseHeaders.Add(name); responseHeaders.Add(value); }
    // As IIS, nothing more is sent once a page sets Response.SuppressContent (Mono's runtime still hands unbuffered output on).
    public override void SendResponseFromMemory(byte[] data, int length) { if (HttpContext.Current == null || !HttpContext.Current.Response.SuppressContent) output.Write(data, 0, length); }
    public override void SendResponseFromFile(string filename, long offset, long length)
    {
        using (var f = File.OpenRead(filename))
        {
            f.Seek(offset, SeekOrigin.Begin);
            var buffer = new byte[length < 0 ? f.Length - offset : length];
            int read = f.Read(buffer, 0, buffer.Length);
            output.Write(buffer, 0, read);
        }
    }
    public override void EndOfRequest() { Done.Set(); }
}
