// Stand-in for the online update endpoint that the desktop program asks for its latest release (latest.json:
// Version, Critical, LatestCritical, ReleaseNotes, Download). An HttpListener on 127.0.0.1 serves the files of
// a folder as they are published there; a file that isn't there gets 404.
using System;
using System.IO;
using System.Net;
using System.Threading;

namespace UpdateEndpoint.StandIn
{
    public class UpdateServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _folder;

        public UpdateServer(string folder, int port)
        {
            _folder = folder;
            Directory.CreateDirectory(folder);
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                var file = Path.Combine(_folder, Path.GetFileName(ctx.Request.Url.AbsolutePath));
                var bytes = File.Exists(file) ? File.ReadAllBytes(file) : new byte[0];
                ctx.Response.StatusCode = File.Exists(file) ? 200 : 404;
                ctx.Response.ContentType = "application/json";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        public void Dispose() => _listener.Close();

        // As a program: UpdateEndpoint.StandIn.exe <port> <folder> (app setting OverrideEndpoint=http://127.0.0.1:<port>/latest.json).
        static void Main(string[] args)
        {
            new UpdateServer(args[1], int.Parse(args[0]));
            Console.WriteLine("Serving " + Path.GetFullPath(args[1]) + " on http://127.0.0.1:" + args[0] + "/");
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
