/*
 * Contract for a listener that also queues transport messages: initialize it with Azure resources,
 * register handlers, then Listen until Stop, with MessageReceived events.
 */
using AlneBex.Core.Client.Azure;
using AlneBex.Common.ServiceModel.Transport;
using System;
using System.Collections.Generic;

namespace AlneBex.Core.Client.Transport
{
    public interface ITransportListener : ITransportQueue
    {
        bool IsRunning { get; }

        event EventHandler<TransportMessageReceivedEventArgs> MessageReceived;

        void Initialize(IAzureResources azureResources);
        void Listen();
        void Register(ITransportMessageHandler handler);
        void Register(IEnumerable<ITransportMessageHandler> handlers);
        void Stop();
    }
}
