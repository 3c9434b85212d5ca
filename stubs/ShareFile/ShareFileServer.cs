// Stand-in for the ShareFile file-sharing service's REST calls (rest/getAuthID.aspx, folder.aspx, file.aspx, fmt=xml) that
// the desktop program makes. A small HTTP server on 127.0.0.1 keeps one account (user name and password) whose folders and
// files live under a local folder. Each reply is <ShareFileResponse> with error, value, errorCode and errorMessage.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Collections.Specialized;
using System.Net;
using System.Net.Sockets;
using System.Security;
using System.Text;
using System.Threading;
using System.Web;

namespace ShareFile.StandIn
{
    public class ShareFileServer : IDisposable
    {
        private readonly TcpListener _listener;
        private readonly string _root, _user, _password;
        private readonly HashSet<string> _auths = new HashSet<string>();
        private readonly Dictionary<string, string> _ids = new Dictionary<string, string>();       // item id -> path
        private readonly Dictionary<string, string> _uploads = new Dictionary<string, string>();   // upload token -> folder path
        public string BaseUri { get; }
        public List<string> Requests { get; } = new List<string>();

        public ShareFileServer(string root, int port, string user, string password)
        {
            _root = root; _user = user; _password = password;
            Directory.CreateDirectory(root);
            BaseUri = "http://127.0.0.1:" + port + "/";
            _listener = new TcpListener(IPAddress.Loopback, port);
            _listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        // A plain HTTP/1.1 server, a thread a connection, kept open for the client's next request (with Mono's
        // HttpListener an upload's client at times waited out its timeout for the answer).
        private void Serve()
        {
            while (true)
            {
                TcpClient client;
                try { client = _listener.AcceptTcpClient(); } catch { return; }
                new Thread(() => Talk(client)) { IsBackground = true }.Start();
            }
        }

        private void Talk(TcpClient client)
        {
            using (client)
            using (var stream = client.GetStream())
                try
                {
                    for (var first = ReadLine(stream); first != ""; first = ReadLine(stream))
                    {
                        var head = new List<string>();
                        for (var line = ReadLine(stream); line != ""; line = ReadLine(stream)) head.Add(line);
                        var parts = first.Split(' ');
                        var length = head.Where(h => h.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase)).Select(h => long.Parse(h.Substring(15).Trim())).FirstOrDefault();
                        if (head.Any(h => h.StartsWith("Expect: 100-continue", StringComparison.OrdinalIgnoreCase))) stream.Write(Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue\r\n\r\n"), 0, 25);
                        var body = new byte[length];
                        for (int read = 0, n; read < length; read += n) if ((n = stream.Read(body, read, (int)length - read)) == 0) return;
                        string reply;
                        try
                        {
                            var url = new Uri(new Uri(BaseUri), parts[1]);
                            lock (_ids) reply = Answer(parts[0], url, HttpUtility.ParseQueryString(url.Query), body);
                        }
                        catch (Exception e) { reply = Reply(null, e.Message); }
                        var bytes = Encoding.UTF8.GetBytes(reply);
                        // Chunked, as a web server sends a page: the client then gives the connection back at the last chunk,
                        // also when the caller never closes the response.
                        var header = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK\r\nContent-Type: text/xml\r\nTransfer-Encoding: chunked\r\n\r\n" + bytes.Length.ToString("X") + "\r\n");
                        stream.Write(header, 0, header.Length);
                        stream.Write(bytes, 0, bytes.Length);
                        stream.Write(Encoding.ASCII.GetBytes("\r\n0\r\n\r\n"), 0, 7);
                    }
                }
                catch (Exception) { }   // the caller went away
        }

        private static string ReadLine(Stream s)
        {
            var b = new List<byte>();
            for (int c = s.ReadByte(); c != -1 && c != '\n'; c = s.ReadByte()) if (c != '\r') b.Add((byte)c);
            return Encoding.ASCII.GetString(b.ToArray());
        }

        private static string Reply(string value, string error = null) =>
            "<ShareFileResponse>\r\n  <error>" + (error == null ? "false" : "true") + "</error>\r\n  <value>" + (value ?? "") + "</value>\r\n  <errorCode>" + (error == null ? "0" : "1") +
            "</errorCode>\r\n  <errorMessage>" + SecurityElement.Escape(error ?? "") + "</errorMessage>\r\n</ShareFileResponse>";

        private string Id(string prefix, string path)
        {
            var id = _ids.FirstOrDefault(p => p.Value == path).Key;
            if (id == null) _ids[id = prefix + (_ids.Count + 1)] = path;
            return id;
        }

        private string Local(string path) => Path.Combine(_root, (path ?? "").Trim('/').Replace('/', Path.DirectorySeparatorChar));

        private string Answer(string method, Uri url, NameValueCollection q, byte[] body)
        {
            var page = Path.GetFileName(url.AbsolutePath).ToLowerInvariant();
            Requests.Add(method + " " + page + (q["op"] != null ? " " + q["op"] : ""));
            if (page == "getauthid.aspx")
            {
                if (q["username"] != _user || q["password"] != _password) return Reply(null, "Invalid username or password");
                var auth = Guid.NewGuid().ToString("N");
                _auths.Add(auth);
                return Reply(auth);
            }
            if (page == "upload.aspx" && method == "POST")
            {
                if (!_uploads.TryGetValue(q["id"] ?? "", out var folder)) return Reply(null, "Invalid upload id");
                var path = folder.TrimEnd('/') + "/" + Path.GetFileName(q["filename"]);
                File.WriteAllBytes(Local(path), body);
                return Reply("\r\n    <id>" + Id("fi", path) + "</id>\r\n    <filename>" + SecurityElement.Escape(Path.GetFileName(path)) + "</filename>\r\n  ");
            }
            if (!_auths.Contains(q["authid"] ?? "")) return Reply(null, "Invalid AuthID");
            switch (page + " " + q["op"])
            {
                case "folder.aspx create":
                    var created = (q["path"] ?? "/").TrimEnd('/') + "/" + q["name"];
                    if (Directory.Exists(Local(created))) return Reply(null, "Folder already exists");
                    Directory.CreateDirectory(Local(created));
                    return Reply(Id("fo", created));
                case "folder.aspx listex":
                    // The folder itself, then what it holds.
                    var listed = q["path"] ?? "/";
                    if (!Directory.Exists(Local(listed))) return Reply(null, "Folder not found");
                    var items = new[] { listed }.Concat(Directory.GetFileSystemEntries(Local(listed)).OrderBy(e => e).Select(e => listed.TrimEnd('/') + "/" + Path.GetFileName(e)));
                    return Reply(string.Concat(items.Select(p => "\r\n    <item>\r\n      <id>" + Id(Directory.Exists(Local(p)) ? "fo" : "fi", p) + "</id>\r\n      <filename>" +
                        SecurityElement.Escape(Path.GetFileName(p.TrimEnd('/'))) + "</filename>\r\n    </item>")) + "\r\n  ");
                case "file.aspx upload":
                    if (!_ids.TryGetValue(q["folderid"] ?? "", out var into)) return Reply(null, "Folder not found");
                    var token = Guid.NewGuid().ToString("N");
                    _uploads[token] = into;
                    return Reply(BaseUri + "rest/upload.aspx?id=" + token);
            }
            return Reply(null, "Unknown operation");
        }

        /// <summary>The local file of an uploaded item.</summary>
        public string FileOf(string id) { lock (_ids) return _ids.TryGetValue(id, out var p) ? Local(p) : null; }

        public void Dispose() => _listener.Stop();
    }
}
