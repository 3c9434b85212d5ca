/*
 * Service contract that App resolves and initializes, then reads each listener from, keeping only
 * those its ServiceConfig enables.
 */
using AlneBex.Core.Client.Queue;
using AlneBex.Core.Client.Relay;
using AlneBex.Core.Client.Transport;

namespace IXTEVEX
{
    public interface IOTXService
    {
        IHttpRelayListener RelayListener { get; }
        IServiceBusQueue ServiceBusQueue { get; }
        ITransportListener TransportListener { get; }

        void Initialize();
    }
}
