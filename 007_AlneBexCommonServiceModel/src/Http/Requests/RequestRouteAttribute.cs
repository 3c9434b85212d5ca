/*
 * Attribute that gives a request class its route, either taken as is or joined onto a base URI
 * read from AppSettings under a given key. Combine does the joining so that one slash sits between
 * the two parts.
 */
using System;
using System.Configuration;

namespace AlneBex.Common.ServiceModel.Http.Requests
{
    public class RequestRouteAttribute : Attribute
    {
        public string Uri { get; private set; }
        public RequestRouteAttribute(string route)
        {
            Uri = route;
        }
        public RequestRouteAttribute(string baseUri, string route)
        {
            // The first argument is an AppSettings key, not a URI. A missing key yields null, and
            // Combine then throws.
            baseUri = ConfigurationManager.AppSettings[baseUri];
            Uri = Combine(baseUri, route);
        }

        public static string Combine(string baseUri, string route)
        {
            string result = string.Empty;
            if (baseUri == null) throw new ArgumentException("baseUri must not be null, please check your AppSettings for missing configurations.");
            if (!baseUri.EndsWith("/") && !route.StartsWith("/"))
                result = baseUri + "/" + route;
            else if (baseUri.EndsWith("/") && route.StartsWith("/"))
                result = baseUri + route.Substring(1);
            else
                result = baseUri + route;

            return result;
        }
    }
}
