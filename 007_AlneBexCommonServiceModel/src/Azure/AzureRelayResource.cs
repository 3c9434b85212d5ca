/*
 * Describes a named relay resource with its access token and a listener count, and meets
 * IAzureResource through ResourceName.
 */
using AlneBex.Common.ServiceModel.Authentication;

namespace AlneBex.Common.ServiceModel.Azure
{
    public class AzureRelayResource : IAzureResource
    {
        public string ResourceName { get; set; }
        public AuthToken Token { get; set; }
        public int ListenerCount { get; set; }
    }
}
