/*
 * Sends REST requests over an Azure Relay HTTP endpoint. For each request it gives the base
 * HttpService a Shared Access Signature header and a relay URI. Initialize must be called with the
 * Azure resources before any request is sent, because both overrides read them and authenticate on
 * demand when they are not yet authenticated.
 */
namespace AlneBex.Core.Client.Relay {
    using System;
    using System.Linq;
    using System.Net.Http;
    using System.Net.Http.Headers;
    using System.Reflection;
    using System.Threading.Tasks;

    using AlneBex.Common.ServiceModel.Http.Requests;
    using AlneBex.Core.Client.Azure;
    using AlneBex.Core.Client.Extensions;
    using AlneBex.Core.Client.Http;

    using Microsoft.ServiceBus;

    public class HttpRelayClient : HttpService, IHttpRelayClient, IDisposable {
        public HttpRelayClient () : base() {}

        IAzureResources azureResources;

        public void Initialize (IAzureResources azureResources) {
            this.azureResources = azureResources;
        }

        protected String GetAuthenticationHeader () {
            return azureResources.RelayResources.FirstOrDefault ().Token.TokenString;
        }

        /// <summary>
        /// Authentication blocks here because this override is synchronous. The token is taken from
        /// the HttpRelay() resource.
        /// </summary>
        protected override void GetHeaders<TResponse> (HttpRequestHeaders headers) {
            base.GetHeaders<TResponse> (headers);

            if (!azureResources.IsAuthenticated) {
                azureResources.AuthenticateAsync ().GetAwaiter ().GetResult ();
            }

            var token = azureResources.RelayResources.HttpRelay().Token.TokenString;

            // An existing scheme prefix is removed so that the header does not read
            // "SharedAccessSignature SharedAccessSignature ...".
            if(token.StartsWith("SharedAccessSignature "))
                token = token.Substring("SharedAccessSignature ".Length);
            
            headers.Authorization = new AuthenticationHeaderValue ("SharedAccessSignature", token);
        }

        /// <summary>
        /// Takes the route from the request class, or else from the first interface it implements
        /// that carries one, and throws if neither has it. The path joins the first relay
        /// resource's name with the route after the request's properties are injected into it.
        /// </summary>
        protected override async Task<Uri> GetUri (IRestRequest request) {
            var route = request.GetType ().GetCustomAttribute<RequestRouteAttribute> ();
            

            if (route == null) {
                var attr = request.GetType ().GetInterfaces ().Where (x => x.GetCustomAttribute<RequestRouteAttribute> () != null).FirstOrDefault ();

                if (attr == null)
                    throw new InvalidOperationException ("Could not locate resource uri.");

                route = attr.GetCustomAttribute<RequestRouteAttribute> ();
            }

            if(!azureResources.IsAuthenticated)
                await azureResources.AuthenticateAsync();

            var serviceUri = ServiceBusEnvironment.CreateServiceUri ("https", azureResources.RelayNamespace, 
                RequestRouteAttribute.Combine(azureResources.RelayResources?.FirstOrDefault()?.ResourceName, InjectProperties (request, route)));

            return serviceUri;
        }
    }
}
