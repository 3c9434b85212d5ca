/*
 * Hands out one relay client per license, held in a static dictionary that every factory instance
 * shares under one static lock. On a miss it gets an authenticated client from the cache and
 * builds and authenticates Azure resources with it. It then initializes a new relay client over
 * those resources and stores it.
 */
using AlneBex.Common.ServiceModel.Authentication;
using AlneBex.Core.Client.Authentication.Cache;
using AlneBex.Core.Client.Azure;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Relay.Factory
{
    public class HttpRelayClientFactory : IHttpRelayClientFactory
    {
        readonly IAuthenticationCache authCache;
        readonly Func<IHttpRelayClient> clientFactory;
        readonly Func<IAzureResources> resourceFactory;
        static readonly object Lock = new object();

        static Dictionary<int, IHttpRelayClient> cache = new Dictionary<int, IHttpRelayClient>();


        public HttpRelayClientFactory(IAuthenticationCache authCache, Func<IAzureResources> resourceFactory, Func<IHttpRelayClient> clientFactory)
        {
            this.authCache = authCache;
            this.resourceFactory = resourceFactory;
            this.clientFactory = clientFactory;
        }

        public async Task<IHttpRelayClient> CreateClientAsync(IAuthRequest authRequest)
        {
            // Keyed only by the license's hash code, so licenses with equal hash codes map to the
            // same client.
            int key = authRequest.license.GetHashCode();
            // Checked before authenticating, so concurrent first calls may each authenticate and build
            // a client; only the first is stored.
            bool cached;
            lock (Lock)
                cached = cache.ContainsKey(key);
            if (!cached)
            {
                var authClient = await authCache.GetClientAsync(authRequest);
                var resources = resourceFactory.Invoke();
                resources.Initialize(authClient);
                await resources.AuthenticateAsync();

                var client = clientFactory.Invoke();
                client.Initialize(resources);

                lock(Lock)
                {
                    if (!cache.ContainsKey(key))
                        cache.Add(key, client);
                }
            }
            // Returns whichever client was stored first, which may be one built by another caller.
            lock (Lock)
                return cache[key];
        }
    }
}
