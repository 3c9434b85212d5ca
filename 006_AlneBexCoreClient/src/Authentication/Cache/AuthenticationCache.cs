/*
 * Keeps one auth client per license hash and authenticates it on demand. The first time a key is
 * seen, GetClientAsync creates and initializes a client under a lock. Outside the lock, it then
 * authenticates that client if its tokens are missing or expired.
 */
using AlneBex.Common.ServiceModel.Authentication;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Authentication.Cache
{
    public class AuthenticationCache : Dictionary<int, IAuthClient>, IAuthenticationCache
    {
        private readonly object SyncRoot = new object();
        private readonly Func<IAuthClient> authClientFactory;
        public AuthenticationCache(Func<IAuthClient> authClientFactory)
        {
            this.authClientFactory = authClientFactory;
        }

        public async Task<IAuthClient> GetClientAsync(IAuthRequest authRequest)
        {
            // Keyed by hash code, so two licenses with equal hashes share one client.
            int key = authRequest.license.GetHashCode();
            IAuthClient ret;
            lock (SyncRoot)
            {
                if (!ContainsKey(key))
                {
                    IAuthClient client = authClientFactory();
                    client.Initialize(authRequest);
                    Add(key, client);
                }
                ret = this[key];
            }

            if (!ret.IsAuthenticated)
                await ret.AuthenticateAsync();
            return ret;
        }
    }
}
