/*
 * Turns a NameValueCollection into a plain string dictionary that can go through JSON, and back
 * again. DefaultNamingStrategy leaves the keys exactly as they are.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace ResultsIXTEVEXCommon
{
    [JsonDictionary(NamingStrategyType = typeof(Newtonsoft.Json.Serialization.DefaultNamingStrategy))]
    public class NameValueCollectionTransferDictionary : Dictionary<string, string>
    {
        public NameValueCollection ToNameValueCollection()
        {
            var nvc = new NameValueCollection();

            foreach (var item in this)
            {
                nvc.Add(item.Key, item.Value);
            }
            return nvc;
        }

        public NameValueCollectionTransferDictionary() : base() { }

        public NameValueCollectionTransferDictionary(NameValueCollection collection)
        {
            foreach (var key in collection.AllKeys)
            {
                // When a key holds several values, the indexer joins them with commas. Values a
                // and b become the single entry "a,b", and ToNameValueCollection gives that back
                // as one value.
                Add(key, collection[key]);
            }
        }

        /// <summary>
        /// This lets a NameValueCollection be assigned directly, for example to
        /// APIProcessingRequest.FormData.
        /// </summary>
        public static implicit operator NameValueCollectionTransferDictionary(NameValueCollection collection)
        {
            return new NameValueCollectionTransferDictionary(collection);
        }
    }
}
