/*
 * Dictionary of auth clients keyed by integer that also returns an authenticated client for an
 * auth request.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using AlneBex.Common.ServiceModel.Authentication;

namespace AlneBex.Core.Client.Authentication.Cache
{
    public interface IAuthenticationCache : IDictionary<int, IAuthClient>
    {
        Task<IAuthClient> GetClientAsync(IAuthRequest licenseReques);
    }
}
