using System;

namespace AlneBex.Common.ServiceModel.Transport.ToService
{
    /// <summary>
    /// Shared by OTC and IXTEVEX2 to Identify client
    /// </summary>
    [Serializable]
    [MessageLabel("Transport.Ack")]
    public class TransportAck
    {
        /// <summary>
        /// Identifies the connecting client; the same object is echoed back inside connect and
        /// disconnect broadcasts.
        /// </summary>
        public string ApplicationName { get; set; }
        public string ApplicationVersion { get; set; }
        public TransportClientType ClientType { get; set; }

     }
}
