/*
 * Contract for asynchronously creating an HTTP relay client from an auth request.
 */
using AlneBex.Common.ServiceModel.Authentication;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Relay.Factory
{
    public interface IHttpRelayClientFactory
    {
        Task<IHttpRelayClient> CreateClientAsync(IAuthRequest license);
    }
}
