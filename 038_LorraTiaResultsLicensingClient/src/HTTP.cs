/*
 * Wraps a single static HttpClient in synchronous helpers that send JSON bodies and return the
 * response body as a string. One of the init overloads must run before any request, because it
 * creates the client and sets its base address and Accept header.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;

namespace LorraTia.Results.Licensing.Client
{
    public static class HTTP
    {
        public static HttpClient http;
        public static string accessToken;

        /// <summary>
        /// Any body passed in is labelled application/json in UTF-8, even when it is an encrypted
        /// hex string.
        /// </summary>
        public static string Post(string url, string body)
        {
            return send(new HttpRequestMessage(HttpMethod.Post, url)
            {
                Content = new StringContent(body, Encoding.UTF8, "application/json")
            });
        }

        public static string Put(string url, string body)
        {
            return send(new HttpRequestMessage(HttpMethod.Put, url)
            {
                Content = new StringContent(body, Encoding.UTF8, "application/json")
            });
        }

        public static string Get(string url)
        {
            return send(new HttpRequestMessage(HttpMethod.Get, url));
        }

        public static string Delete(string url)
        {
            return send(new HttpRequestMessage(HttpMethod.Delete, url));
        }

        /// <summary>
        /// Blocks on both the send and the body read, and returns the body whatever the status code
        /// is.
        /// </summary>
        public static string send(HttpRequestMessage request)
        {
            return http.SendAsync(request).Result.Content.ReadAsStringAsync().Result;
        }

        public static void init(string server, string port)
        {
            http = new HttpClient();
            http.BaseAddress = new Uri("http://" + server + (string.IsNullOrWhiteSpace(port) ? "" : ":" + port));
            http.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
        }

        /// <summary>
        /// Relative request URLs resolve against this base address, while absolute URLs such as
        /// those built by LicensingClient override it.
        /// </summary>
        public static void init(string server)
        {
            http = new HttpClient();
            http.BaseAddress = new Uri("http://" + server);
            http.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
        }
    }
}
