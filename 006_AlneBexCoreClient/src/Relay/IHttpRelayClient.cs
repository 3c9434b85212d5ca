/*
 * An HTTP service that also takes Azure resources through Initialize.
 */
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Http;

namespace AlneBex.Core.Client.Relay
{
    public interface IHttpRelayClient : IHttpService
    {
        void Initialize(IAzureResources azureResources);
    }
}
