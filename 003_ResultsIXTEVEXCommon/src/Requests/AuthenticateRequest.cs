/*
 * Holds the login credentials. Each JsonProperty sets the serialized name, such as grant_type,
 * whatever the C# property is called.
 */
using Newtonsoft.Json;

namespace ResultsIXTEVEXCommon.Requests
{
    public class AuthenticateRequest
    {
        [JsonProperty("grant_type")]
        public string GrantType { get; set; }

        [JsonProperty("userName")]
        public string UserName { get; set; }

        [JsonProperty("companyInfo")]
        public string CompanyInfo { get; set; }

        [JsonProperty("password")]
        public string Password { get; set; }
    }
}
