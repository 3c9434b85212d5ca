/*
 * Contract for handling a wrapped brokered message and reporting a boolean result.
 */
namespace AlneBex.Core.Client.Queue
{
    public interface IBrokeredMessageHandler
    {
        bool Handle(BrokeredWrapper message);
    }
}
