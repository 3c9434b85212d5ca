// Stand-in for WindowsAzure.ServiceBus (Microsoft.ServiceBus, Microsoft.ServiceBus.Messaging): relay addresses
// point at this machine (appSettings RelayHttpAddress / RelaySbAddress, default 127.0.0.1:9351 / :9352),
// the HTTP relay binding is plain WCF WebHttp, and queues live in this process. Called members only.
using System;
using System.Collections.Concurrent;
using System.Configuration;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.Threading.Tasks;

namespace Microsoft.ServiceBus
{
    public static class ServiceBusEnvironment
    {
        /// <summary>"sb" addresses reach the hybrid-connection transport, others the HTTP relay; the namespace is the first path segment.</summary>
        public static Uri CreateServiceUri(string scheme, string serviceNamespace, string servicePath)
        {
            bool sb = scheme == "sb";
            string address = ConfigurationManager.AppSettings[sb ? "RelaySbAddress" : "RelayHttpAddress"] ?? (sb ? "127.0.0.1:9352" : "127.0.0.1:9351");
            return new Uri((sb ? "sb" : "http") + "://" + address + "/" + serviceNamespace + "/" + (servicePath ?? "").TrimStart('/'));
        }
    }

    public class TokenProvider
    {
        public string SharedAccessSignature { get; private set; }
        public static TokenProvider CreateSharedAccessSignatureTokenProvider(string sharedAccessSignature)
        {
            return new TokenProvider { SharedAccessSignature = sharedAccessSignature };
        }
    }

    /// <summary>Bodies pass through raw to the hosted service, whatever their content type.</summary>
    public class WebHttpRelayBinding : WebHttpBinding
    {
        public WebHttpRelayBinding() { ContentTypeMapper = new RawMapper(); }

        class RawMapper : System.ServiceModel.Channels.WebContentTypeMapper
        {
            public override System.ServiceModel.Channels.WebContentFormat GetMessageFormatForContentType(string contentType) => System.ServiceModel.Channels.WebContentFormat.Raw;
        }
    }

    public class TransportClientEndpointBehavior : IEndpointBehavior
    {
        public TokenProvider TokenProvider { get; set; }
        public TransportClientEndpointBehavior(TokenProvider tokenProvider) { TokenProvider = tokenProvider; }
        public void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters) { }
        public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime) { }
        public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher) { }
        public void Validate(ServiceEndpoint endpoint) { }
    }

    /// <summary>Raises Online when the host opens the endpoint; a local endpoint does not go offline.</summary>
    public class ConnectionStatusBehavior : IEndpointBehavior
    {
        public event EventHandler Online;
        public event EventHandler Offline;
        public void AddBindingParameters(ServiceEndpoint endpoint, BindingParameterCollection bindingParameters) { }
        public void ApplyClientBehavior(ServiceEndpoint endpoint, ClientRuntime clientRuntime) { }
        public void ApplyDispatchBehavior(ServiceEndpoint endpoint, EndpointDispatcher endpointDispatcher) { Online?.Invoke(this, EventArgs.Empty); }
        public void Validate(ServiceEndpoint endpoint) { }
    }
}

namespace Microsoft.ServiceBus.Messaging
{
    public class BrokeredMessage
    {
        readonly object body;
        public BrokeredMessage(object body) { this.body = body; }
        public string Label { get; set; }
        public bool IsBodyConsumed { get; private set; }
        public bool IsCompleted { get; private set; }
        public T GetBody<T>()
        {
            if (IsBodyConsumed) throw new InvalidOperationException("The message body has already been consumed.");
            IsBodyConsumed = true;
            return (T)body;
        }
        public void Complete() { IsCompleted = true; }
    }

    public class MessagingFactory
    {
        static readonly ConcurrentDictionary<string, BlockingCollection<BrokeredMessage>> queues = new ConcurrentDictionary<string, BlockingCollection<BrokeredMessage>>();
        readonly Uri address;
        MessagingFactory(Uri address) { this.address = address; }

        public static MessagingFactory Create(Uri address, TokenProvider tokenProvider) => new MessagingFactory(address);

        public bool IsClosed { get; private set; }
        public void Close() { IsClosed = true; }

        public QueueClient CreateQueueClient(string path) =>
            new QueueClient(this, queues.GetOrAdd(new Uri(address, path).ToString().ToLowerInvariant(), _ => new BlockingCollection<BrokeredMessage>()));
    }

    public class QueueClient
    {
        readonly BlockingCollection<BrokeredMessage> queue;
        internal QueueClient(MessagingFactory factory, BlockingCollection<BrokeredMessage> queue) { MessagingFactory = factory; this.queue = queue; }
        public MessagingFactory MessagingFactory { get; }
        public bool IsClosed { get; private set; }
        public void Close() { IsClosed = true; }
        public Task SendAsync(BrokeredMessage message)
        {
            if (IsClosed) throw new ObjectDisposedException(nameof(QueueClient));
            queue.Add(message);
            return Task.FromResult(0);
        }
        /// <summary>Null when no message arrives within the wait.</summary>
        public BrokeredMessage Receive(TimeSpan serverWaitTime)
        {
            if (IsClosed) throw new ObjectDisposedException(nameof(QueueClient));
            return queue.TryTake(out var message, serverWaitTime) ? message : null;
        }
    }
}
