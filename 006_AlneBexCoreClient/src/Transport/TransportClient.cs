using Common.Logging;
using Microsoft.Azure.Relay;
using Microsoft.ServiceBus;
using AlneBex.Common.ServiceModel.Transport;
using AlneBex.Common.ServiceModel.Transport.ToService;
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Extensions;
using AlneBex.Core.Client.Tcp;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using System.Threading;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Transport
{
    public class TransportClient : ITransportClient, ITransportQueue, IDisposable
    {
        #region Fields
        private static readonly object SyncRoot = new object();
        private static Thread transportThread;
        private static BinaryFormatter formatter = new BinaryFormatter();
        private static List<TransportClient> transportClients = new List<TransportClient>();
        private readonly int maxRetries = 5;
        private readonly int retryTimeout = 30000;
        private readonly object sync = new object();

        private readonly ILog logger;
        private TransportAck acknowledgement;
        private IAzureResources azureResources;
        private Func<ITransportConnection> connectionFactory;
        private int retries = 0;
        private TransportClientState state = TransportClientState.Disconnected;
        private DateTime throttleFor;
        private bool throttled = false;
        private ITransportConnection transportConnection;
        private List<ITransportMessageHandler> transportMessageHandlers = new List<ITransportMessageHandler>();
        #endregion Fields

        #region Constructors
        public TransportClient(ILoggerFactoryAdapter loggerFactory, Func<ITransportConnection> connectionFactory)
        {
            logger = loggerFactory.GetLogger(GetType());
            this.connectionFactory = connectionFactory;

            lock (SyncRoot)
            {
                transportClients.Add(this);

                if (transportThread == null)
                {
                    transportThread = new Thread(TransportProc);
                    transportThread.Start();
                }
            }
        }
        #endregion Constructors

        #region Events
        public event EventHandler<TransportClientConnectedEventArgs> OnConnect;
        public event EventHandler<TransportClientConnectFailedEventArgs> OnConnectFailed;
        public event EventHandler<TransportClientConnectingEventArgs> OnConnecting;
        public event EventHandler<TransportClientDisconnectedEventArgs> OnDisconnected;
        public event EventHandler<TransportMessageReceivedEventArgs> OnMessageReceived;
        #endregion Events

        #region Properties
        public bool Connected
        {
            get
            {
                lock (sync)
                {
                    return transportConnection?.Connected ?? false;
                }
            }
        }

        public TransportClientState State
        {
            get
            {
                lock (sync)
                {
                    return state;
                }
            }
            private set
            {
                lock (sync)
                {
                    if (state != value)
                    {
                        state = value;

                        if (state == TransportClientState.Connected)
                            OnConnect?.Invoke(this, new TransportClientConnectedEventArgs());
                        else if (state == TransportClientState.Connecting)
                            OnConnecting?.Invoke(this, new TransportClientConnectingEventArgs());
                        else if (state == TransportClientState.Disconnected)
                            OnDisconnected?.Invoke(this, new TransportClientDisconnectedEventArgs());
                    }
                }
            }
        }
        #endregion Properties

        #region Methods
        public void Dispose()
        {
            transportConnection?.Dispose();
            lock (SyncRoot)
            {
                transportClients.Remove(this);
            }
        }

        public void EnqueueMessage(TransportMessage message)
        {
            lock (sync)
            {
                transportConnection.Enqueue(message);
            }
        }

        public void Initialize(IAzureResources azureResources, TransportClientType clientType, string applicationName, string applicationVersion)
        {
            this.azureResources = azureResources;
            this.acknowledgement = new TransportAck
            {
                ClientType = clientType,
                ApplicationName = applicationName,
                ApplicationVersion = applicationVersion
            };
        }

        public void Register(ITransportMessageHandler handler)
        {
            transportMessageHandlers.Add(handler);
        }

        public void Register(IEnumerable<ITransportMessageHandler> handlers)
        {
            transportMessageHandlers.AddRange(handlers);
        }

        private static void BeginTransport()
        {
            var copy = transportClients.Where(c => c.State == TransportClientState.Connected).ToList();

            foreach (var client in copy)
                try
                {
                    lock (client.sync)
                    {
                        DoReadWrite(client);
                        ProcessPackets(client);
                    }
                }
                catch (InvalidPacketException)
                {
                    TransportClientDisconnected(client);
                }
                catch (Exception)
                {
                    TransportClientDisconnected(client);
                }
        }

        private static void ClientConnectionFailed(TransportClient client)
        {
            lock (client.sync)
            {
                client.OnConnectFailed?.Invoke(client, new TransportClientConnectFailedEventArgs());
                client.State = TransportClientState.Disconnected;
            }
        }

        private static void DoReadWrite(TransportClient client)
        {
            if (!client.Connected)
            {
                client.transportConnection?.Close();
                client.State = TransportClientState.Disconnected;
            }
            else
            if (client.transportConnection != null)
            {
                client.transportConnection.Read();
                client.transportConnection.Write();

                if (client.transportConnection.LastMessage < DateTime.Now.AddSeconds(-30))
                {
                    client.EnqueueMessage(new TransportMessage
                    {
                        To = TransportClientType.Service,
                        MessageLabel = "PING"
                    });
                }
            }
        }

        private static void HandleMessage(TransportClient client, TransportMessage message)
        {
            foreach (var transportMessageHandler in client.transportMessageHandlers)
            {
                if (transportMessageHandler.Handle(message, client))
                    break; // Handled message
            }
        }

        private static void HandlePacket(TransportClient client, IPacket packet)
        {
            using (var memory = new MemoryStream(packet.Bytes.Skip(8).ToArray()))
            {
                var message = formatter.Deserialize(memory) as TransportMessage;
                if (message != null)
                {
                    if (message.MessageLabel != "PONG")
                    {
                        client.OnMessageReceived?.Invoke(client, new TransportMessageReceivedEventArgs(message));
                        Task.Run(() => HandleMessage(client, message));
                    }
                }
            }
        }

        private static void ProcessPackets(TransportClient client)
        {
            while (client.transportConnection?.HasUnreadPackets ?? false)
            {
                try
                {
                    var packet = client.transportConnection.Dequeue();
                    if (packet != null)
                        HandlePacket(client, packet);
                }
                catch (InvalidPacketException)
                {
                }
            }
        }

        private static bool RetryConstraints(TransportClient client)
        {
            if (client.retries > client.maxRetries)
            {
                client.throttled = true;
                client.throttleFor = DateTime.Now.AddMilliseconds(client.retryTimeout);

                client.retries = 0;
            }
            else
            {
                if (client.throttled && DateTime.Now > client.throttleFor)
                    client.throttled = false;

                if (!client.throttled)
                    client.retries++;
            }

            return client.throttled;
        }

        private static void TransportClientDisconnected(TransportClient client)
        {
            lock (client.sync)
            {
                client.State = TransportClientState.Disconnected;
                client.transportConnection.Close();
            }
        }

        private static void TransportProc()
        {
            while (true)
            {
                lock (SyncRoot)
                {
                    if (transportClients.Count == 0)
                        break;
                    else
                    {
                        BeginTransport();
                        TryConnect();
                    }
                }

                Thread.Sleep(1);
            }
            transportThread = null;
        }

        private static void TryConnect()
        {
            var copy = transportClients.Where(c => c.State == TransportClientState.Disconnected && c.azureResources != null)
                .ToList();

            foreach (var client in copy)
            {
                lock (client.sync)
                {
                    if (RetryConstraints(client))
                        continue;

                    client.State = TransportClientState.Connecting;
                    if (client.transportConnection != null)
                    {
                        client.transportConnection.Dispose();
                        client.transportConnection = null;
                    }
                }

                var authTask = client.azureResources.AuthenticateAsync();
                authTask.OnCompleted(authResult =>
                {
                    var hybridConnectionResource = client.azureResources.HybridConnectionResources.RandomHybridConnection();

                    var relayClient = new HybridConnectionClient(
                        ServiceBusEnvironment.CreateServiceUri("sb", client.azureResources.RelayNamespace, hybridConnectionResource.ResourceName),
                        Microsoft.Azure.Relay.TokenProvider.CreateSharedAccessSignatureTokenProvider(hybridConnectionResource.Token.TokenString));

                    var connectTask = relayClient.CreateConnectionAsync();
                    connectTask.OnCompleted(clientResult =>
                    {
                        lock (client.sync)
                        {
                            client.transportConnection = client.connectionFactory();
                            client.transportConnection.Initialize(clientResult.Result);
                            // Transport Acknowledgement
                            client.transportConnection.Enqueue(new TransportMessage<TransportAck>
                            {
                                To = TransportClientType.Service,
                                Message = client.acknowledgement
                            });
                            client.State = TransportClientState.Connected;
                        }
                    });
                    connectTask.OnFaulted(clientResult => ClientConnectionFailed(client));
                });
                authTask.OnFaulted(authResult => ClientConnectionFailed(client));
            }
        }
        #endregion Methods
    }
}
