using System;
using AlneBex.Common.ServiceModel.Transport.ToService;

namespace AlneBex.Common.ServiceModel.Transport.ToClient
{
    /// <summary>
    /// IXTEVEX2 Server broadcasts that a client has connected
    /// </summary>
    [Serializable]
    [MessageLabel("Transport.ClientConnected")]
    public class TransportClientConnected
    {
        /// <summary>
        /// The acknowledgement the newly connected client sent when it identified itself.
        /// </summary>
        public TransportAck ClientAck { get; set; }
    }
}
