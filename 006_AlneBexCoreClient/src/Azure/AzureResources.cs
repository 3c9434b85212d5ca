/*
 * Holds the current Azure namespaces and resource lists behind a single lock and refreshes them
 * through an auth client. Initialize sets the auth client. AuthenticateAsync then fetches a
 * response, clears every field, and maps the response onto this object with AutoMapper.
 * IsAuthenticated is true only when all three resource lists are present and none of their tokens
 * has expired.
 */
using AlneBex.Common.ServiceModel.Azure;
using AlneBex.Core.Client.Authentication;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using AutoMapper;
using AlneBex.Common.ServiceModel.Authentication;

namespace AlneBex.Core.Client.Azure
{
    public class AzureResources : IAzureResources
    {
        /// <summary>
        /// Guards every field; C# locks are reentrant, so the property accessors can run while this
        /// lock is already held.
        /// </summary>
        private readonly object sync = new object();
        private readonly IMappingEngine mapper;

        private IAuthClient authClient;
        private string relayNamespace;
        private string serviceBusNamespace;
        private List<AzureRelayResource> relayResources;
        private List<AzureRelayResource> hybridConnectionResources;
        private List<AzureServiceBusResource> serviceBusResources;
        
        public List<AzureRelayResource> HybridConnectionResources
        {
            get { lock(sync) { return hybridConnectionResources; } }
            set { lock(sync) { hybridConnectionResources = value; } }
        }

        public bool IsAuthenticated
        {
            get
            {
                lock (sync)
                {
                    // A null list counts as not authenticated, as does any token whose
                    // ExpiresAtUtc has passed.
                    return !(RelayResources == null || RelayResources.Any(x => x.Token.ExpiresAtUtc < DateTime.UtcNow)) &&
                           !(ServiceBusResources == null || ServiceBusResources.Any(x => x.Token.ExpiresAtUtc < DateTime.UtcNow)) &&
                           !(HybridConnectionResources == null || HybridConnectionResources.Any(x => x.Token.ExpiresAtUtc < DateTime.UtcNow));
                }
            }
        }

        public string RelayNamespace
        {
            get { lock (sync) { return relayNamespace; } }
            set { lock (sync) { relayNamespace = value; } }
        }

        public List<AzureRelayResource> RelayResources
        {
            get { lock(sync) { return relayResources; } }
            set { lock(sync) { relayResources = value; } }
        }

        public string ServiceBusNamespace
        {
            get { lock (sync) { return serviceBusNamespace; } }
            set { lock (sync) { serviceBusNamespace = value; } }
        }

        public List<AzureServiceBusResource> ServiceBusResources
        {
            get { lock(sync) { return serviceBusResources; } }
            set { lock (sync) { serviceBusResources = value; } }
        }

        public AzureResources(IMappingEngine mapper)
        {
            this.mapper = mapper;
        }

        public async Task AuthenticateAsync()
        {
            AzureResourceResponse response;
            // The await sits outside the lock because C# forbids awaiting inside a lock statement.
            response = await authClient.AuthenticateAsync();

            lock (sync)
            {
                // Clearing first keeps values from an earlier authentication from surviving when
                // the response lacks them; the mapper then fills this instance in place.
                HybridConnectionResources = null;
                RelayResources = null;
                ServiceBusResources = null;
                RelayNamespace = null;
                ServiceBusNamespace = null;
                mapper.Map(response, this);
            }
        }

        /// <summary>
        /// Must run before AuthenticateAsync, which uses authClient without a null check.
        /// </summary>
        public void Initialize(IAuthClient authClient)
        {
            lock (sync)
            {
                this.authClient = authClient;
            }
        }
    }
}
