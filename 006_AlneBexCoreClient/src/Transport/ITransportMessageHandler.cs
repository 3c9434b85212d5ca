/*
 * Contract for handling a transport message, with a transport queue passed in alongside it.
 */
using AlneBex.Common.ServiceModel.Transport;

namespace AlneBex.Core.Client.Transport
{
    public interface ITransportMessageHandler
    {
        bool Handle(TransportMessage message, ITransportQueue transportQueue);
    }
}
