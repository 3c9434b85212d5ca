using System.Collections.Generic;
using AlneBex.Common.ServiceModel.Azure;

namespace AlneBex.Common.ServiceModel.Authentication
{
    /// <summary>
    /// Contains all the namespace / shared access signatures that are decoded from the IAuthRequest message
    /// </summary>
    public class AzureResourceResponse
    {

        /// <summary>
        /// Namespace shared by the relay and hybrid connection resources below.
        /// </summary>
        public string RelayNamespace { get; set; }
    
        public string ServiceBusNamespace { get; set; }
        /// <summary>
        /// Lists start empty rather than null, so callers can enumerate them without null checks
        /// unless a deserializer assigns null.
        /// </summary>
        public List<AzureRelayResource> HybridConnectionResources { get; set; } = new List<AzureRelayResource>();
        public List<AzureRelayResource> RelayResources { get; set; } = new List<AzureRelayResource>();
        public List<AzureServiceBusResource> ServiceBusResources { get; set; } = new List<AzureServiceBusResource>();
    }
}
