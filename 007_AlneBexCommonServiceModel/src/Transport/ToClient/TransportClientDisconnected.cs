using System;
using AlneBex.Common.ServiceModel.Transport.ToService;

namespace AlneBex.Common.ServiceModel.Transport.ToClient
{
    /// <summary>
    /// IXTEVEX2 broadcasts that a client has disconnected
    /// </summary>
    [Serializable]
    [MessageLabel("Transport.ClientDisconnected")]
    public class TransportClientDisconnected
    {
        /// <summary>
        /// The acknowledgement the client sent when it connected, so receivers can match it to the
        /// earlier connect.
        /// </summary>
        public TransportAck ClientAck { get; set; }
    }
}
