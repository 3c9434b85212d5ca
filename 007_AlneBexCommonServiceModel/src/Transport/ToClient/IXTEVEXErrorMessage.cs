using System;

namespace AlneBex.Common.ServiceModel.Transport.ToClient
{
    /// <summary>
    /// Sends a simple text message to the connected clients
    /// </summary>
    [Serializable]
    [MessageLabel("Transport.IXTEVEXError")]
    public class IXTEVEXErrorMessage
    {
        /// <summary>
        /// Free text for clients, carried under the Transport.IXTEVEXError label.
        /// </summary>
        public string Message { get; set; }
    }
}
