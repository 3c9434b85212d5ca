/*
 * Contract for a disposable connection over a HybridConnectionStream that Initialize supplies. It
 * takes outgoing objects through Enqueue, hands out packets through Dequeue while HasUnreadPackets
 * is true, and tracks acknowledgement and the last message time.
 */
using System;
using System.Collections.Concurrent;
using AlneBex.Common.ServiceModel.Transport;
using Microsoft.Azure.Relay;
using AlneBex.Core.Client.Tcp;
using AlneBex.Common.ServiceModel.Transport.ToService;

namespace AlneBex.Core.Client.Transport
{
    public interface ITransportConnection : IDisposable
    {
        bool Acknowledged { get; }
        TransportAck Acknowledgement { get; set; }
        bool Connected { get; }
        bool HasUnreadPackets { get; }
        DateTime LastMessage { get; set; }

        void Close();
        IPacket Dequeue();
        void Enqueue(object graph);
        void Initialize(HybridConnectionStream stream);
        void Read();
        void Write();
    }
}
