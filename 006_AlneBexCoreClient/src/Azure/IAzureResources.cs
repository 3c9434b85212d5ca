/*
 * Contract for a holder of relay, service bus and hybrid connection resources and their
 * namespaces. It is given an auth client through Initialize and refreshed by AuthenticateAsync.
 */
using AlneBex.Common.ServiceModel.Azure;
using AlneBex.Core.Client.Authentication;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Azure
{
    public interface IAzureResources
    {
        List<AzureRelayResource> HybridConnectionResources { get; set; }
        bool IsAuthenticated { get; }
        string RelayNamespace { get; set; }
        List<AzureRelayResource> RelayResources { get; set; }
        string ServiceBusNamespace { get; set; }
        List<AzureServiceBusResource> ServiceBusResources { get; set; }

        Task AuthenticateAsync();
        void Initialize(IAuthClient authClient);
    }
}
