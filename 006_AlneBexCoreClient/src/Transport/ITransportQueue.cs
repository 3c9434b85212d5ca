/*
 * Contract for anything that accepts transport messages through EnqueueMessage.
 */
using AlneBex.Common.ServiceModel.Transport;

namespace AlneBex.Core.Client.Transport
{
    public interface ITransportQueue
    {
        void EnqueueMessage(TransportMessage message);
    }
}
