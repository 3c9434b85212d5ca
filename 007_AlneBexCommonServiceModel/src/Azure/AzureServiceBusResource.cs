/*
 * Describes a named Service Bus resource with an access token and a ResourceType that marks it as
 * a queue or a topic.
 */
using AlneBex.Common.ServiceModel.Authentication;

namespace AlneBex.Common.ServiceModel.Azure
{
    public class AzureServiceBusResource : IAzureResource
    {
        public string ResourceName { get; set; }
        public AuthToken Token { get; set; }
        public ResourceType Type { get; set; }
    }
}
