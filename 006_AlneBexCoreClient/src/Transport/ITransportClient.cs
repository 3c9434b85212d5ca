/*
 * Contract for a disposable transport client that queues messages and is initialized with Azure
 * resources, a client type, and an application name and version. It accepts message handlers and
 * raises events for connecting, connecting, failed connects, disconnects and received messages.
 * State reports one of the three TransportClientState values.
 */
using AlneBex.Core.Client.Azure;
using AlneBex.Common.ServiceModel.Transport;
using System;
using System.Collections.Generic;

namespace AlneBex.Core.Client.Transport
{
    public interface ITransportClient : ITransportQueue, IDisposable
    {
        bool Connected { get; }
        TransportClientState State { get; }

        event EventHandler<TransportClientConnectedEventArgs> OnConnect;
        event EventHandler<TransportClientConnectFailedEventArgs> OnConnectFailed;
        event EventHandler<TransportClientConnectingEventArgs> OnConnecting;
        event EventHandler<TransportClientDisconnectedEventArgs> OnDisconnected;
        event EventHandler<TransportMessageReceivedEventArgs> OnMessageReceived;

        void Initialize(IAzureResources azureResources, TransportClientType clientType, string applicationName, string applicationVersion);
        void Register(ITransportMessageHandler handler);
        void Register(IEnumerable<ITransportMessageHandler> handlers);
    }

    public enum TransportClientState
    {
        Disconnected,
        Connecting,
        Connected
    }
}
