/*
 * Builds and sends REST calls whose address and verb come from request objects, and turns the
 * response body into the caller's type. Each typed method such as GetAsync, PostAsync, PutAsync,
 * PatchAsync or DeleteAsync casts the request to its non-generic interface and calls the overload
 * that returns the raw body string. ConvertResponse then turns that string into TResponse. That
 * overload calls CreateHttpRequest, which resolves the URI from a RequestRouteAttribute, fills
 * route placeholders from request properties and sets the Accept header. Post, put and patch
 * bodies are built in SendAsync. Every call shares one HttpClient, which Dispose releases.
 */
using Newtonsoft.Json;
using AlneBex.Common.ServiceModel.Http.Requests;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Http
{
    public class HttpService : IHttpService, IDisposable
    {
        /// <summary>
        /// One shared HttpMethod instance for the PATCH verb, used by PatchAsync.
        /// </summary>
        protected static HttpMethod PATCH = new HttpMethod("PATCH");

        /// <summary>
        /// Created in the constructor and shared by every request this service sends; Dispose
        /// disposes it, so the service must not be used afterwards.
        /// </summary>
        protected readonly HttpClient httpClient;
        public HttpClient HttpClient
        {
            get { return httpClient; }
        }

        public HttpService()
        {
            httpClient = new HttpClient();
        }

        public virtual async Task<TResponse> DeleteAsync<TResponse>(IDelete<TResponse> request)
        {
            // The cast selects the non-generic overload, which returns the raw body;
            // ConvertResponse then produces TResponse.
            var response = await DeleteAsync<TResponse>((IDelete)request);

            return ConvertResponse<TResponse>(response);
        }

        public async Task<string> DeleteAsync<TResponse>(IDelete request)
        {
            var httpRequest = await CreateHttpRequest<TResponse>(HttpMethod.Delete, request);

            var response = await HttpClient.SendAsync(httpRequest);

            // Any non-2xx status throws with only the reason phrase, and the body is not read.
            if (!response.IsSuccessStatusCode)
                throw new HttpRequestException(response.ReasonPhrase);

            return await response.Content.ReadAsStringAsync();
        }

        public virtual async Task<TResponse> GetAsync<TResponse>(IGet<TResponse> request)
        {
            var response = await GetAsync<TResponse>((IGet)request);

            return ConvertResponse<TResponse>(response);
        }

        public async Task<string> GetAsync<TResponse>(IGet request)
        {
            var httpRequest = await CreateHttpRequest<TResponse>(HttpMethod.Get, request);

            var response = await HttpClient.SendAsync(httpRequest);

            if (!response.IsSuccessStatusCode)
                throw new HttpRequestException(response.ReasonPhrase);

            return await response.Content.ReadAsStringAsync();
        }

        /// <summary>
        /// Sends a GET whose route URI is extended with the text of the given ODataQuery, then
        /// deserializes the body as a list.
        /// </summary>
        public virtual async Task<List<TResponse>> GetAsync<TResponse>(IGet<List<TResponse>> request, ODataQuery<TResponse> query)
        {
            var httpRequest = await CreateHttpRequest<List<TResponse>>(HttpMethod.Get, request);

            var oDataQuery = query.ToString();

            // An empty query string leaves the route URI unchanged.
            if (!string.IsNullOrEmpty(oDataQuery))
            {
                string uri;
                
                uri = httpRequest.RequestUri.GetLeftPart(UriPartial.Path);
                if (!string.IsNullOrEmpty(httpRequest.RequestUri.Query))
                    uri = uri + httpRequest.RequestUri.Query + "&" + oDataQuery;
                else
                    uri = uri + "?" + oDataQuery;

                httpRequest.RequestUri = new Uri(uri);
            }


            var response = await HttpClient.SendAsync(httpRequest);

            if (!response.IsSuccessStatusCode)
                throw new HttpRequestException(response.ReasonPhrase);

            var jResponse = await response.Content.ReadAsStringAsync();

            return ConvertResponse<List<TResponse>>(jResponse);
        }

        public virtual async Task<TResponse> PatchAsync<TResponse>(IPatch<TResponse> request, params IOTXContent[] contents)
        {
            var response = await PatchAsync<TResponse>((IPatch)request, contents);

            return ConvertResponse<TResponse>(response);
        }

        public async Task<string> PatchAsync<TResponse>(IPatch request, params IOTXContent[] contents)
        {
            var httpRequest = await CreateHttpRequest<TResponse>(PATCH, request);

            return await SendAsync<TResponse>(httpRequest, request, contents);
        }

        public virtual async Task<TResponse> PostAsync<TResponse>(IPost<TResponse> request, params IOTXContent[] contents)
        {
            var response = await PostAsync<TResponse>((IPost)request, contents);

            return ConvertResponse<TResponse>(response);
        }

        public async Task<string> PostAsync<TResponse>(IPost request, params IOTXContent[] contents)
        {
            var httpRequest = await CreateHttpRequest<TResponse>(HttpMethod.Post, request);

            return await SendAsync<TResponse>(httpRequest, request, contents);
        }

        public virtual async Task<TResponse> PutAsync<TResponse>(IPut<TResponse> request, params IOTXContent[] contents)
        {
            var response = await PutAsync<TResponse>((IPut)request, contents);

            return ConvertResponse<TResponse>(response);
        }
        public async Task<string> PutAsync<TResponse>(IPut request, params IOTXContent[] contents)
        {
            var httpRequest = await CreateHttpRequest<TResponse>(HttpMethod.Put, request);

            return await SendAsync<TResponse>(httpRequest, request, contents);
        }

        /// <summary>
        /// Shorthand for the overload below, with the serialized request always sent as JSON.
        /// </summary>
        public async Task<string> SendAsync<TResponse>(HttpRequestMessage httpRequest, IRestRequest request, params IOTXContent[] contents)
        {
            return await SendAsync<TResponse>(httpRequest, request, true, contents);
        }

        /// <summary>
        /// Chooses the body from includeRequestJson and the number of contents, sends the request,
        /// and returns the body text on success. Both content objects are disposed when the method
        /// returns, after the response has been read.
        /// </summary>
        public async Task<string> SendAsync<TResponse>(HttpRequestMessage httpRequest, IRestRequest request, bool includeRequestJson = true, params IOTXContent[] contents)
        {
            using (var multipartContents = new MultipartFormDataContent())
            {
                // The whole request object is serialized, including properties that were already
                // placed into the route URI.
                using (var stringContent = new StringContent(JsonConvert.SerializeObject(request), Encoding.UTF8, "application/json"))
                {
                    if (includeRequestJson)
                    {
                        // With no extra contents, the body is plain JSON. Otherwise the JSON
                        // becomes the first, unnamed part of a multipart form.
                        if (contents.Length == 0)
                            httpRequest.Content = stringContent;
                        else
                        {
                            multipartContents.Add(stringContent);

                            // send param content
                            foreach (var itm in contents)
                            {
                                // Entries without content are skipped. A part gets a file name
                                // only if it has both a name and a file name, and a name alone
                                // gives a named form field.
                                if (itm.Content == null)
                                    continue;

                                if (!string.IsNullOrWhiteSpace(itm.Name) && !string.IsNullOrWhiteSpace(itm.FileName))
                                    multipartContents.Add(itm.Content, itm.Name, itm.FileName);
                                else if (!string.IsNullOrWhiteSpace(itm.Name))
                                    multipartContents.Add(itm.Content, itm.Name);
                                else
                                    multipartContents.Add(itm.Content);
                            }

                            httpRequest.Content = multipartContents;
                        }
                    }
                    else
                    {
                        // With the JSON left out, a single content is sent as the raw body with no
                        // multipart wrapper. Any other count, including zero, sends a multipart
                        // form built by the same rules as above.
                        if (contents.Length == 1)
                            httpRequest.Content = contents[0].Content;
                        else
                        {
                            // send param content
                            foreach (var itm in contents)
                            {
                                if (itm.Content == null)
                                    continue;

                                if (!string.IsNullOrWhiteSpace(itm.Name) && !string.IsNullOrWhiteSpace(itm.FileName))
                                    multipartContents.Add(itm.Content, itm.Name, itm.FileName);
                                else if (!string.IsNullOrWhiteSpace(itm.Name))
                                    multipartContents.Add(itm.Content, itm.Name);
                                else
                                    multipartContents.Add(itm.Content);
                            }

                            httpRequest.Content = multipartContents;
                        }
                    }

                    var response = await HttpClient.SendAsync(httpRequest);

                    if (!response.IsSuccessStatusCode)
                        throw new HttpRequestException(response.ReasonPhrase);

                    var ret = await response.Content.ReadAsStringAsync();

                    return ret;
                }
            }
        }

        protected static string InjectProperties(IRestRequest request, RequestRouteAttribute route)
        {
            string uri = route.Uri;

            var properties = request.GetType().GetProperties();
            foreach (var itm in properties)
            {
                // Matching is case-sensitive against the lower-cased property name, so
                // placeholders in routes must be written in lower case.
                var name = "{" + itm.Name.ToLower() + "}";
                if (itm.PropertyType.IsPublic && uri.Contains(name))
                {
                    var val = itm.GetValue(request);
                    uri = uri.Replace(name, Uri.EscapeUriString(val.ToString()));

                }
            }

            return uri;
        }

        /// <summary>
        /// Strings are returned unchanged. The listed numeric, Boolean and DateTime types are
        /// parsed from the raw text with Convert, so a body of "42" with TResponse int gives 42.
        /// Every other type, including float and char, is deserialized as JSON.
        /// </summary>
        protected virtual TResponse ConvertResponse<TResponse>(string response)
        {
            var type = typeof(TResponse);

            if (type == typeof(string))
                return (TResponse)(object)response;
            else if (type == typeof(Int64))
                return (TResponse)(object)Convert.ToInt64(response);
            else if (type == typeof(Int32))
                return (TResponse)(object)Convert.ToInt32(response);
            else if (type == typeof(Int16))
                return (TResponse)(object)Convert.ToInt16(response);
            else if (type == typeof(UInt64))
                return (TResponse)(object)Convert.ToUInt64(response);
            else if (type == typeof(UInt32))
                return (TResponse)(object)Convert.ToUInt32(response);
            else if (type == typeof(UInt16))
                return (TResponse)(object)Convert.ToUInt16(response);
            else if (type == typeof(Double))
                return (TResponse)(object)Convert.ToDouble(response);
            else if (type == typeof(Decimal))
                return (TResponse)(object)Convert.ToDecimal(response);
            else if (type == typeof(Boolean))
                return (TResponse)(object)Convert.ToBoolean(response);
            else if (type == typeof(Byte))
                return (TResponse)(object)Convert.ToByte(response);
            else if (type == typeof(SByte))
                return (TResponse)(object)Convert.ToSByte(response);
            else if (type == typeof(DateTime))
                return (TResponse)(object)Convert.ToDateTime(response);
            else
                return JsonConvert.DeserializeObject<TResponse>(response);
        }

        protected virtual void GetHeaders<TResponse>(System.Net.Http.Headers.HttpRequestHeaders headers)
        {
            string accept = string.Empty;
            var type = typeof(TResponse);
            // Asks for text/plain only for primitive types and DateTime. String and decimal are
            // not primitive, so they request application/json even though ConvertResponse reads
            // them as raw text.
            if (type.IsPrimitive || type == typeof(DateTime))
                accept = "text/plain";
            else
                accept = "application/json";

            headers.Accept.Add(new System.Net.Http.Headers.MediaTypeWithQualityHeaderValue(accept));
        }

        /// <summary>
        /// Builds the message with the method, the resolved URI and the Accept header, but leaves
        /// the body to the caller.
        /// </summary>
        public virtual async Task<HttpRequestMessage> CreateHttpRequest<TResponse>(HttpMethod method, IRestRequest request)
        {
            var uri = await GetUri(request);

            var httpRequest = new HttpRequestMessage(method, uri);

            GetHeaders<TResponse>(httpRequest.Headers);

            return httpRequest;
        }

        protected virtual async Task<Uri> GetUri(IRestRequest request)
        {
            // An attribute on the request's class comes first. Otherwise the first interface
            // returned by reflection that carries the attribute is used, and finding none throws.
            var route = request.GetType().GetCustomAttribute<RequestRouteAttribute>();
            if (route == null)
            {
                var _interface = request.GetType().GetInterfaces().Where(x => x.GetCustomAttribute<RequestRouteAttribute>() != null).FirstOrDefault();
                if (_interface == null)
                    throw new InvalidOperationException("Could not locate resource uri.");

                route = _interface.GetCustomAttribute<RequestRouteAttribute>();
            }


            // Completes synchronously. The route must form an absolute URI, or the Uri constructor
            // throws.
            return await Task.FromResult(new Uri(InjectProperties(request, route)));
        }

        public void Dispose()
        {
            httpClient.Dispose();
        }
    }
}
