// Stand-in for the Google geocoding API (maps/api/geocode/json), the outside service behind 061's
// ResultsCommon.GeocodeAddress. An HttpListener on 127.0.0.1 answers from a gazetteer of places (Add):
// an address matches the place whose every word it contains (case ignored); no match is ZERO_RESULTS.
// Started alone: Geocoding.StandIn.exe <port> [place lat lng]...
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;

namespace Geocoding.StandIn
{
    public class GeocodingServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly List<Tuple<string[], double, double>> _places = new List<Tuple<string[], double, double>>();
        public string Url { get; }

        public GeocodingServer(int port)
        {
            Url = "http://127.0.0.1:" + port + "/maps/api/geocode/json";
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/maps/api/geocode/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Add(string place, double lat, double lng)
        {
            lock (_places) _places.Add(Tuple.Create(Words(place), lat, lng));
        }

        private static string[] Words(string text) =>
            text.ToUpperInvariant().Split(new[] { ' ', ',', '.' }, StringSplitOptions.RemoveEmptyEntries);

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                var address = Words(ctx.Request.QueryString["address"] ?? "");
                Tuple<string[], double, double> hit;
                lock (_places) hit = _places.FirstOrDefault(p => p.Item1.All(address.Contains));
                var json = hit == null ? "{\"results\":[],\"status\":\"ZERO_RESULTS\"}"
                    : string.Format(CultureInfo.InvariantCulture, "{{\"results\":[{{\"geometry\":{{\"location\":{{\"lat\":{0},\"lng\":{1}}}}}}}],\"status\":\"OK\"}}", hit.Item2, hit.Item3);
                var bytes = Encoding.UTF8.GetBytes(json);
                ctx.Response.ContentType = "application/json";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        public void Dispose() => _listener.Close();

        static void Main(string[] args)
        {
            var server = new GeocodingServer(int.Parse(args[0]));
            for (int i = 1; i + 2 < args.Length; i += 3) server.Add(args[i], double.Parse(args[i + 1], CultureInfo.InvariantCulture), double.Parse(args[i + 2], CultureInfo.InvariantCulture));
            Console.WriteLine("Serving " + server.Url);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
