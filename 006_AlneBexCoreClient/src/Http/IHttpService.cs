/*
 * Contract for a disposable REST client built on HttpClient, with methods for each HTTP verb. Each
 * verb has a typed form that returns TResponse and an untyped form that returns a string. GET can
 * also take an ODataQuery to get a list. POST, PUT and PATCH accept extra IOTXContent parts.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;
using AlneBex.Common.ServiceModel.Http.Requests;

namespace AlneBex.Core.Client.Http
{
    public interface IHttpService : IDisposable
    {
        HttpClient HttpClient { get; }

        Task<HttpRequestMessage> CreateHttpRequest<TResponse>(HttpMethod method, IRestRequest request);
        Task<TResponse> DeleteAsync<TResponse>(IDelete<TResponse> request);
        Task<string> DeleteAsync<TResponse>(IDelete request);
        Task<TResponse> GetAsync<TResponse>(IGet<TResponse> request);
        Task<List<TResponse>> GetAsync<TResponse>(IGet<List<TResponse>> request, ODataQuery<TResponse> query);
        Task<string> GetAsync<TResponse>(IGet request);
        Task<TResponse> PatchAsync<TResponse>(IPatch<TResponse> request, params IOTXContent[] contents);
        Task<string> PatchAsync<TResponse>(IPatch request, params IOTXContent[] contents);
        Task<TResponse> PostAsync<TResponse>(IPost<TResponse> request, params IOTXContent[] contents);
        Task<string> PostAsync<TResponse>(IPost request, params IOTXContent[] contents);
        Task<TResponse> PutAsync<TResponse>(IPut<TResponse> request, params IOTXContent[] contents);
        Task<string> PutAsync<TResponse>(IPut request, params IOTXContent[] contents);
        Task<string> SendAsync<TResponse>(HttpRequestMessage httpRequest, IRestRequest request, params IOTXContent[] contents);
        Task<string> SendAsync<TResponse>(HttpRequestMessage httpRequest, IRestRequest request, bool includeRequestJson = true, params IOTXContent[] contents);
    }

    /// <summary>
    /// A content part with a name and file name, passed as contents to the sending methods.
    /// </summary>
    public interface IOTXContent
    {
        HttpContent Content { get; set; }
        string Name { get; set; }
        string FileName { get; set; }
    }
}
