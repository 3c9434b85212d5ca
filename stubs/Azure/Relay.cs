// Stand-in for Microsoft.Azure.Relay hybrid connections: a local transport over TCP on 127.0.0.1. Listeners on one
// port share a TcpListener; a client names the connection path in its first line. Called members only.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace Microsoft.Azure.Relay
{
    public class RelayException : IOException
    {
        public RelayException(string message, Exception inner = null) : base(message, inner) { }
    }

    public class TokenProvider
    {
        public string SharedAccessSignature { get; private set; }
        public static TokenProvider CreateSharedAccessSignatureTokenProvider(string sharedAccessSignature)
        {
            return new TokenProvider { SharedAccessSignature = sharedAccessSignature };
        }
    }

    public class HybridConnectionStream : Stream
    {
        readonly TcpClient client;
        readonly NetworkStream stream;
        internal HybridConnectionStream(TcpClient client) { this.client = client; stream = client.GetStream(); }

        public void Shutdown() => client.Client.Shutdown(SocketShutdown.Send);

        public override IAsyncResult BeginRead(byte[] buffer, int offset, int count, AsyncCallback callback, object state) => Wrap(() => stream.BeginRead(buffer, offset, count, callback, state));
        public override int EndRead(IAsyncResult asyncResult) => Wrap(() => stream.EndRead(asyncResult));
        public override IAsyncResult BeginWrite(byte[] buffer, int offset, int count, AsyncCallback callback, object state) => Wrap(() => stream.BeginWrite(buffer, offset, count, callback, state));
        public override void EndWrite(IAsyncResult asyncResult) => Wrap(() => { stream.EndWrite(asyncResult); return 0; });
        public override int Read(byte[] buffer, int offset, int count) => Wrap(() => stream.Read(buffer, offset, count));
        public override void Write(byte[] buffer, int offset, int count) => Wrap(() => { stream.Write(buffer, offset, count); return 0; });

        static T Wrap<T>(Func<T> action)
        {
            try { return action(); }
            catch (IOException e) { throw new RelayException(e.Message, e); }
            catch (ObjectDisposedException e) { throw new RelayException(e.Message, e); }
        }

        public override bool CanRead => true;
        public override bool CanSeek => false;
        public override bool CanWrite => true;
        public override long Length => throw new NotSupportedException();
        public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
        public override void Flush() => stream.Flush();
        public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
        public override void SetLength(long value) => throw new NotSupportedException();
        protected override void Dispose(bool disposing)
        {
            if (disposing) client.Close();
            base.Dispose(disposing);
        }
    }

    public class HybridConnectionListener
    {
        class Port
        {
            public TcpListener Tcp;
            public readonly Dictionary<string, HybridConnectionListener> Listeners = new Dictionary<string, HybridConnectionListener>(StringComparer.OrdinalIgnoreCase);
        }
        static readonly Dictionary<int, Port> ports = new Dictionary<int, Port>();

        readonly Uri address;
        readonly ConcurrentQueue<HybridConnectionStream> pending = new ConcurrentQueue<HybridConnectionStream>();
        readonly SemaphoreSlim available = new SemaphoreSlim(0);
        readonly CancellationTokenSource closed = new CancellationTokenSource();

        public event EventHandler Connecting;
        public event EventHandler Offline;
        public event EventHandler Online;

        public HybridConnectionListener(Uri address, TokenProvider tokenProvider) { this.address = address; }

        public Task OpenAsync()
        {
            lock (ports)
            {
                if (!ports.TryGetValue(address.Port, out var port))
                {
                    port = new Port { Tcp = new TcpListener(IPAddress.Parse(address.Host), address.Port) };
                    port.Tcp.Start();
                    ports[address.Port] = port;
                    AcceptLoop(port);
                }
                if (port.Listeners.ContainsKey(address.AbsolutePath))
                    throw new RelayException("A listener is already open on " + address);
                port.Listeners[address.AbsolutePath] = this;
            }
            Online?.Invoke(this, EventArgs.Empty);
            return Task.FromResult(0);
        }

        public Task CloseAsync()
        {
            lock (ports)
            {
                if (ports.TryGetValue(address.Port, out var port) && port.Listeners.Remove(address.AbsolutePath) && port.Listeners.Count == 0)
                {
                    ports.Remove(address.Port);
                    port.Tcp.Stop();
                }
            }
            closed.Cancel();
            while (pending.TryDequeue(out var stream)) stream.Dispose();
            return Task.FromResult(0);
        }

        public async Task<HybridConnectionStream> AcceptConnectionAsync()
        {
            await available.WaitAsync(closed.Token);
            pending.TryDequeue(out var stream);
            return stream;
        }

        static async void AcceptLoop(Port port)
        {
            while (true)
            {
                TcpClient client;
                try { client = await port.Tcp.AcceptTcpClientAsync(); }
                catch (Exception) { return; }
                try
                {
                    var path = ReadLine(client.GetStream());
                    HybridConnectionListener listener;
                    lock (ports) port.Listeners.TryGetValue(path, out listener);
                    if (listener == null) { client.Close(); continue; }
                    listener.pending.Enqueue(new HybridConnectionStream(client));
                    listener.available.Release();
                }
                catch (Exception) { client.Close(); }
            }
        }

        static string ReadLine(Stream stream)
        {
            var bytes = new List<byte>();
            int b;
            while ((b = stream.ReadByte()) > 0 && b != '\n') bytes.Add((byte)b);
            return Encoding.UTF8.GetString(bytes.ToArray());
        }
    }

    public class HybridConnectionClient
    {
        readonly Uri address;
        public HybridConnectionClient(Uri address, TokenProvider tokenProvider) { this.address = address; }

        public async Task<HybridConnectionStream> CreateConnectionAsync()
        {
            var client = new TcpClient();
            try
            {
                await client.ConnectAsync(address.Host, address.Port);
                var line = Encoding.UTF8.GetBytes(address.AbsolutePath + "\n");
                await client.GetStream().WriteAsync(line, 0, line.Length);
                return new HybridConnectionStream(client);
            }
            catch (SocketException e)
            {
                client.Close();
                throw new RelayException("Endpoint not found: " + address, e);
            }
        }
    }
}
