/*
 * Wraps a received Service Bus message and exposes its label, its completion and a string body
 * that is read once and then cached.
 */
using Microsoft.ServiceBus.Messaging;
using Newtonsoft.Json;

namespace AlneBex.Core.Client.Queue
{
    public class BrokeredWrapper
    {
        public BrokeredMessage Message { get; private set; }

        string body;
        public string Body
        {
            get
            {
                // A body can be consumed only once, so later reads return the cached copy, which
                // is null if something else consumed the body first.
                if (!Message.IsBodyConsumed)
                    body = Message.GetBody<string>();
                return body;
            }
        }

        public string Label
        {
            get { return Message.Label; }
        }

        public BrokeredWrapper(BrokeredMessage message)
        {
            Message = message;
        }

        public void Complete()
        {
            Message.Complete();
        }
    }
}
