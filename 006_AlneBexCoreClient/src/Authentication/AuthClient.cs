/*
 * Gets Azure resource credentials by posting a stored auth request over HTTP, and caches the
 * response until any of its tokens expires. Initialize must supply the request before
 * AuthenticateAsync runs. AuthenticateAsync only sends a new request when IsAuthenticated is
 * false; otherwise it returns the cached response. Any failure is rethrown as
 * AuthenticationFailedException.
 */
using AlneBex.Common.ServiceModel.Authentication;
using AlneBex.Common.ServiceModel.Http.Requests;
using AlneBex.Core.Client.Authentication.Exceptions;
using AlneBex.Core.Client.Http;
using Common.Logging;
using System;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Authentication
{
    public class AuthClient : IAuthClient
    {
        private const string SERVICEBUS_FMT = "sb://{0}.servicebus.windows.net/{1}";
        protected readonly IHttpService http;
        private readonly ILog logger;

        private IAuthRequest authRequest;
        private AzureResourceResponse resources;

        public bool IsAuthenticated
        {
            get
            {
                // True only when a response is cached and no relay, service bus or hybrid
                // connection token has an ExpiresAtUtc earlier than now; an empty list counts as
                // valid.
                return !(resources == null || resources.RelayResources.Any(x => x.Token.ExpiresAtUtc < DateTime.UtcNow)) &&
                       !(resources == null || resources.ServiceBusResources.Any(x => x.Token.ExpiresAtUtc < DateTime.UtcNow)) &&
                       !(resources == null || resources.HybridConnectionResources.Any(x => x.Token.ExpiresAtUtc < DateTime.UtcNow));
            }
        }

        public AuthClient(IHttpService http, ILoggerFactoryAdapter loggerFactoryAdapter)
        {
            this.http = http;
            this.logger = loggerFactoryAdapter.GetLogger(GetType());
        }

        /// <summary>
        /// Virtual so subclasses can change how the response is obtained; the cast throws
        /// InvalidCastException if the request does not implement
        /// IPost&lt;AzureResourceResponse&gt;.
        /// </summary>
        protected virtual async Task<AzureResourceResponse> GetResourceResponse(IAuthRequest AuthRequest)
        {

            return await http.PostAsync((IPost<AzureResourceResponse>)AuthRequest);
        }

        public async Task<AzureResourceResponse> AuthenticateAsync()
        {
            try
            {
                if (!IsAuthenticated)
                {
                    if (logger.IsTraceEnabled) logger.Trace("Sending Azure Resource Request...");
                    // The new response replaces the cached one, so later IsAuthenticated checks
                    // use its tokens.
                    resources = await GetResourceResponse(authRequest);

                    // Resources are listed only when trace logging is on.
                    if (logger.IsTraceEnabled)
                    {
                        logger.Trace("Azure Resources received.");

                        foreach (var relay in resources.RelayResources)
                        {
                            logger.Trace("Relay Resource: " + string.Format(SERVICEBUS_FMT, resources.RelayNamespace, relay.ResourceName));
                        }

                        foreach (var queue in resources.ServiceBusResources)
                        {
                            logger.Trace("Queue Resource: " + string.Format(SERVICEBUS_FMT, resources.ServiceBusNamespace, queue.ResourceName));
                        }

                        foreach (var hybrid in resources.HybridConnectionResources)
                        {
                            logger.Trace("Hybrid Connection Resource: " + string.Format(SERVICEBUS_FMT, resources.RelayNamespace, hybrid.ResourceName));
                        }
                    }
                }

                return resources;
            }
            catch (Exception ex)
            {
                // Failures from the cast, the HTTP call or the logging are all wrapped, and the
                // original exception is kept as InnerException.
                throw new AuthenticationFailedException("IXTEVEX Authentication Failed: " + ex.Message, ex);
            }
        }

        public void Initialize(IAuthRequest request)
        {
            authRequest = request;
        }

        /// <summary>
        /// Disposes the IHttpService passed to the constructor, so that service is unusable
        /// afterwards for anyone else holding it.
        /// </summary>
        public void Dispose()
        {
            http.Dispose();
        }
    }
}
