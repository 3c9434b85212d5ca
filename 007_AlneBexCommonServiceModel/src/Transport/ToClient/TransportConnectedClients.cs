using System;
using AlneBex.Common.ServiceModel.Transport.ToService;

namespace AlneBex.Common.ServiceModel.Transport.ToClient
{
    /// <summary>
    /// Contains a list of all connected clients
    /// </summary>
    [Serializable]
    [MessageLabel("Transport.ConnectedClients")]
    public class TransportConnectedClients
    {
        /// <summary>
        /// One acknowledgement per connected client; may be empty when none are connected.
        /// </summary>
        public TransportAck[] Clients { get; set; }
    }
}
