/*
 * Contract for a Service Bus queue that takes Azure resources, registers handlers fluently, sends
 * BrokeredMessages, and starts or stops.
 */
using AlneBex.Core.Client.Azure;
using Microsoft.ServiceBus.Messaging;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Queue
{
    public interface IServiceBusQueue
    {
        void Initialize(IAzureResources azureResources);
        IServiceBusQueue Register(IBrokeredMessageHandler handler);
        Task SendAsync(BrokeredMessage message);
        void Start();
        void Stop();
    }
}
