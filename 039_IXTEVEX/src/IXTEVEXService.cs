/*
 * Default IOTXService. It gets an authenticated client from the auth cache, initializes the Azure
 * resources with that client, then initializes the relay, transport and queue listeners from those
 * resources. The kernel supplies every dependency through the constructor, and none changes for
 * the object's life.
 */
using AlneBex.Common.ServiceModel.Authentication;
using AlneBex.Core.Client.Authentication.Cache;
using AlneBex.Core.Client.Azure;
using AlneBex.Core.Client.Queue;
using AlneBex.Core.Client.Relay;
using AlneBex.Core.Client.Transport;
using System;

namespace IXTEVEX
{
    public class IXTEVEXService : IOTXService
    {
        private readonly IHttpRelayListener relayListener;
        private readonly IServiceBusQueue serviceBusQueue;
        private readonly ITransportListener transportListener;
        private readonly Func<IAuthRequest> authRequestFactory;
        private readonly IAuthenticationCache authCache;
        private readonly IAzureResources azureResources;

        public IXTEVEXService(IHttpRelayListener relayListener, IServiceBusQueue serviceBusQueue, ITransportListener transportListener, Func<IAuthRequest> authRequestFactory, IAuthenticationCache authCache, IAzureResources azureResources)
        {
            this.relayListener = relayListener;
            this.serviceBusQueue = serviceBusQueue;
            this.transportListener = transportListener;
            this.authRequestFactory = authRequestFactory;
            this.authCache = authCache;
            this.azureResources = azureResources;
        }

        public IHttpRelayListener RelayListener => relayListener;

        public IServiceBusQueue ServiceBusQueue => serviceBusQueue;

        public ITransportListener TransportListener => transportListener;

        public void Initialize()
        {
            // Blocks on the async cache call. GetAwaiter().GetResult() rethrows the original
            // exception rather than an AggregateException, and App then wraps it.
            var client = authCache.GetClientAsync(GetLicense()).GetAwaiter().GetResult();
            // Order matters: the listeners are initialized with the resources, so they must be
            // initialized from the client first.
            azureResources.Initialize(client);
            relayListener.Initialize(azureResources);
            transportListener.Initialize(azureResources);
            serviceBusQueue.Initialize(azureResources);
        }

        private IAuthRequest GetLicense()
        {
            // Calls the factory again on each Initialize, so the cache receives the current auth
            // request rather than a stored one.
            return authRequestFactory();
        }
    }
}
