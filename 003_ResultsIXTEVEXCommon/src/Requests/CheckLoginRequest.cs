/*
 * Holds one Authorization value, serialized under the same name.
 */
using Newtonsoft.Json;

namespace ResultsIXTEVEXCommon.Requests
{
    public class CheckLoginRequest
    {
        [JsonProperty("Authorization")]
        public string Authorization { get; set; }
    }

}
